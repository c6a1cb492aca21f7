' Reads and writes accept-level rows in the AC_AcceptDocLevel table, and every query is limited to
' the company in PublicVariables.CurrentCompanyInfo_.RowID. Insert_, Update_ and Delete_ run on
' the Connection and Transaction the caller supplies, so several writes can share one
' caller-controlled transaction. The select, lookup and uniqueness methods ignore those properties
' and each opens and closes its own connection from PublicVariables.CnString. No method rethrows:
' a failure is recorded in PublicVariables.Err_ and the method returns its initial value (False,
' -1, 1 or an empty DataTable), so callers must read Err_ to tell a failure from a real negative
' result.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Accounting
    Public Class AC_AcceptDocLevel
        ''' <summary>
        ''' Prefix for the ErrRutine field of PublicVariables.Err_, so Insert_ fails with ErrRutine
        ''' "ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_AcceptDocLevel."

        Public Const TableName_ As String = "AC_AcceptDocLevel"

        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"
        Public Const RowName As String = "RowName"
        Public Const AcceptLevel As String = "AcceptLevel"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Shared by Insert_, Update_ and Delete_ only; the select-side methods declare a local
        ''' Connection_ that shadows this field.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection
        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
        End Property
        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlConnection)
                Connection_ = value
            End Set
        End Property

        ''' <summary>
        ''' The caller owns this connection and transaction and must open the connection first,
        ''' because the write methods never open or close it.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods; the
        ''' write methods then fail in ExecuteNonQuery and return False through the catch blocks.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one row for the current company and returns True only when ExecuteNonQuery reports
        ''' at least one affected row.
        ''' </summary>
        Public Function Insert_(
                            ByVal RowName_ As String _
                            , ByVal AcceptLevel_ As Integer _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean
            Dim CMD_ As New SqlClient.SqlCommand
            Dim ReturnValue_ As Boolean = False

            Try
                ' The company comes from global state and not from a parameter, so the row always
                ' belongs to the company that is current when the call is made.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID

                ' Columns and Values are matched by position, so GN_Company_ID_ pairs with
                ' GN_Company_ID and RowDesc_ with RowDesc; reorder both arrays together or values
                ' land in the wrong columns.
                Dim Columns = New Object() {GN_Company_ID _
                                            , AC_AcceptDocLevel.RowName _
                                            , AC_AcceptDocLevel.AcceptLevel _
                                            , AC_AcceptDocLevel.UniqueIdentifierValue _
                                            , AC_AcceptDocLevel.RowDesc}

                Dim Values = New Object() {GN_Company_ID_ _
                                          , RowName_ _
                                          , AcceptLevel_ _
                                          , UniqueIdentifierValue_ _
                                          , RowDesc_}

                CMD_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)
                With CMD_
                    ' Binding the caller's transaction lets the insert commit or roll back with
                    ' the caller's other writes.
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With
                Dim AffectedRow_ As Integer = CMD_.ExecuteNonQuery
                If AffectedRow_ > 0 Then
                    ReturnValue_ = True
                End If

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                ' The SqlException branch stores the VB error number and the provider ErrorCode
                ' joined by "/", while the general branch stores only Err.Number.
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                CMD_.Dispose()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Changes only RowName, RowDesc and AcceptLevel for the given RowID; company and
        ''' UniqueIdentifierValue keep their stored values.
        ''' </summary>
        Public Function Update_(
                            ByVal RowID_ As Long _
                            , ByVal RowName_ As String _
                            , ByVal AcceptLevel_ As Integer _
                            , ByVal RowDesc_ As String _
                            ) As Boolean
            Dim CMD_ As New SqlClient.SqlCommand
            Dim ReturnValue_ As Boolean = False

            Try

                Dim Columns = New Object() {AC_AcceptDocLevel.RowName _
                                            , AC_AcceptDocLevel.RowDesc _
                                            , AC_AcceptDocLevel.AcceptLevel}

                Dim Values = New Object() {RowName_ _
                                          , RowDesc_ _
                                          , AcceptLevel_}

                ' The WHERE text "(RowID = @RowID)" is built from the RowID constant, and the
                ' parameter is added after the builder returns, so the parameter name must stay
                ' "@" & RowID.
                CMD_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(" & RowID & " = @" & RowID & ")")
                With CMD_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                ' A RowID that matches no row runs without error but affects zero rows, so Update_
                ' returns False with Err_ unchanged.
                Dim AffectedRow_ As Integer = CMD_.ExecuteNonQuery
                If AffectedRow_ > 0 Then
                    ReturnValue_ = True
                End If

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                CMD_.Dispose()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Deletes by RowID, passed as the only column/value pair, and returns True when at least
        ''' one row was removed.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim CMD_ As New SqlClient.SqlCommand
            Dim ReturnValue_ As Boolean = False

            Try
                Dim Columns = New Object() {RowID}
                Dim Values = New Object() {RowID_}

                CMD_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)
                With CMD_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With
                ' As in Update_, a missing RowID gives zero affected rows and False without
                ' setting Err_.
                Dim AffectedRow_ As Integer = CMD_.ExecuteNonQuery
                If AffectedRow_ > 0 Then
                    ReturnValue_ = True
                End If

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                CMD_.Dispose()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Returns the current company's rows, further filtered by Where_, as the first table that
        ''' the adapter fills.
        ''' </summary>
        Public Function Select_All(ByVal Where_ As String) As DataTable
            Dim DS_ As New DataSet
            Dim SQLAdp_ As New SqlDataAdapter
            Dim SQLStr_ As String = ""
            Dim SQLStrMain_ As String = ""

            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand

            Try
                SQLStr_ = ""
                ' The inner query does the company filter, so Where_ can never widen the result
                ' past the current company.
                SQLStr_ &= "SELECT A.*" & vbNewLine
                SQLStr_ &= "FROM AC_AcceptDocLevel A " & vbNewLine
                SQLStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLStr_ &= vbNewLine

                SQLStrMain_ = ""
                ' READ UNCOMMITTED makes these reads skip waiting on locks, so they can also see
                ' rows from transactions that have not yet committed.
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                ' The inner query is wrapped as derived table Q, so Where_ must refer to plain
                ' column names such as AcceptLevel and not to the alias A.
                SQLStrMain_ &= "SELECT * FROM " & vbNewLine
                SQLStrMain_ &= "(" & SQLStr_ & ")Q" & vbNewLine
                ' "WHERE (1=1)" lets Where_ be empty or begin with AND; for example Where_ = "AND
                ' (AcceptLevel > 2)" keeps only rows above level 2.
                SQLStrMain_ &= "WHERE (1=1) " & vbNewLine
                SQLStrMain_ &= Where_ & vbNewLine
                SQLStrMain_ &= vbNewLine


                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                SQLAdp_.SelectCommand = CMD
                SQLAdp_.Fill(DS_)

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                CMD.Dispose()
                SQLAdp_.Dispose()
                ' Close only when open, since Open itself may be the step that failed.
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            ' When Fill never ran or failed, the DataSet has no tables and an empty DataTable is
            ' returned instead of Nothing.
            If DS_.Tables.Count = 0 Then Return New DataTable
            Return DS_.Tables(0)
        End Function

        ''' <summary>
        ''' Fetches a single row by RowID alone, through the builder's select-all command, and
        ''' returns it as a DataTable; the result is an empty table when nothing matches or an error
        ''' occurs.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim DS_ As New DataSet
            Dim SQLAdp_ As New SqlDataAdapter
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand

            Try
                Connection_.Open()
                CMD = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With CMD
                    .Connection = Connection_
                    ' The parameter name must match the "@RowID" text passed to
                    ' Build_SelectAll_Command above.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                SQLAdp_.SelectCommand = CMD
                SQLAdp_.Fill(DS_)

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                CMD.Dispose()
                SQLAdp_.Dispose()
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            If DS_.Tables.Count = 0 Then Return New DataTable
            Return DS_.Tables(0)
        End Function

        ''' <summary>
        ''' Looks up the RowID of the current company's row that has the given AcceptLevel; returns
        ''' -1 on error, the initial value.
        ''' </summary>
        Public Function Get_RowID(ByVal AcceptLevel_ As Integer) As Long
            Dim ReturnValue_ As Long = -1
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLStrMain_ As String = ""

            Try
                SQLStrMain_ = ""
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                ' ExecuteScalar takes the first column of the first row, so if several rows share
                ' this level only one RowID comes back, and without ORDER BY which one is not
                ' fixed.
                SQLStrMain_ &= "SELECT A.RowID " & vbNewLine
                SQLStrMain_ &= "FROM AC_AcceptDocLevel A" & vbNewLine
                SQLStrMain_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLStrMain_ &= "AND (A.AcceptLevel = @AcceptLevel)" & vbNewLine
                SQLStrMain_ &= vbNewLine

                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@AcceptLevel", AcceptLevel_)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                ' When no row matches, ExecuteScalar yields Nothing, which GetNumericValue
                ' receives along with -1 as its second argument.
                ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CMD.ExecuteScalar, -1)


            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_RowID"
                End With
            Finally
                CMD = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Finds the RowID of the row whose AcceptLevel is the smallest one above
        ''' Current_AcceptLevel_, for the current company.
        ''' </summary>
        Public Function Get_Next_AcceptLevel_RowID(ByVal Current_AcceptLevel_ As Integer) As Long
            Dim ReturnValue_ As Long = -1
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLStrMain_ As String = ""

            Try
                SQLStrMain_ = ""
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                ' Wrapping TOP 1 in an outer SELECT always gives exactly one row, holding NULL
                ' when no higher level exists, instead of an empty result.
                SQLStrMain_ &= "SELECT (SELECT TOP 1 A.RowID " & vbNewLine
                SQLStrMain_ &= "FROM AC_AcceptDocLevel A" & vbNewLine
                SQLStrMain_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLStrMain_ &= "AND (A.AcceptLevel > @AcceptLevel)" & vbNewLine
                ' Ordering by AcceptLevel then RowID picks the nearest higher level and, on a tie,
                ' the lowest RowID; with levels 1, 3, 5 and current level 1 it returns the RowID
                ' of level 3, and with current level 5 the subquery is NULL.
                SQLStrMain_ &= "ORDER BY A.AcceptLevel, A.RowID) " & vbNewLine
                SQLStrMain_ &= vbNewLine

                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@AcceptLevel", Current_AcceptLevel_)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                ' The NULL case reaches GetNumericValue with -1 as its second argument, the same
                ' value that is returned on an exception.
                ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CMD.ExecuteScalar, -1)

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Next_AcceptLevel_RowID"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Next_AcceptLevel_RowID"
                End With
            Finally
                CMD = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Proposes the next AcceptLevel for the current company as the highest stored level plus
        ''' one.
        ''' </summary>
        Public Function Get_New_AcceptLevel() As Long
            ' Starts at 1 so an exception also yields 1, the same value as a company with no rows.
            Dim ReturnValue_ As Long = 1
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLStrMain_ As String = ""

            Try
                SQLStrMain_ = ""
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                ' ISNULL turns the NULL MAX of a company with no rows into 0, so the first level
                ' is 1; with levels 1, 2 and 4 the result is 5, since gaps are not filled.
                SQLStrMain_ &= "SELECT ISNULL(MAX(A.AcceptLevel),0) + 1" & vbNewLine
                SQLStrMain_ &= "FROM AC_AcceptDocLevel A" & vbNewLine
                SQLStrMain_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLStrMain_ &= vbNewLine

                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                ' The value is computed at call time and nothing is reserved, so
                ' IsUnique_AcceptLevel is the separate check before saving.
                ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CMD.ExecuteScalar, 1)

            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_AcceptLevel"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_AcceptLevel"
                End With
            Finally
                CMD = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Returns True when no other row of the current company has this AcceptLevel; rows with
        ''' RowID_ are excluded, so an edited row does not clash with its own stored level.
        ''' </summary>
        Public Function IsUnique_AcceptLevel(ByVal AcceptLevel_ As Long _
                           , ByVal RowID_ As Long _
                           ) As Boolean
            ' Starts False, so an exception reports the level as not unique.
            Dim ReturnValue_ As Boolean = False
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLStrMain_ As String = ""

            Try
                SQLStrMain_ = ""
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQLStrMain_ &= "SELECT COUNT(*) " & vbNewLine
                SQLStrMain_ &= "FROM AC_AcceptDocLevel A" & vbNewLine
                SQLStrMain_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLStrMain_ &= "AND (A.AcceptLevel = @AcceptLevel)" & vbNewLine
                ' For a new row, pass a RowID that matches no stored row so that every existing
                ' row is counted.
                SQLStrMain_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                SQLStrMain_ &= vbNewLine

                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AcceptLevel", AcceptLevel_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim Count_ As Long = 0
                Count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CMD.ExecuteScalar, 0)

                ' Any count above zero, such as 1 for one other row at this level, means the level
                ' is taken.
                If Count_ = 0 Then
                    ReturnValue_ = True
                Else
                    ReturnValue_ = False
                End If


            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_AcceptLevel"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_AcceptLevel"
                End With
            Finally
                CMD = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            Return ReturnValue_
        End Function

        ''' <summary>
        ''' Returns True when no other row of the current company has a RowName equal to RowName_ or
        ''' to either of its two transformed forms.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String _
                            , ByVal RowID_ As Long _
                            ) As Boolean
            Dim ReturnValue_ As Boolean = False
            Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLStrMain_ As String = ""

            Try
                SQLStrMain_ = ""
                SQLStrMain_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQLStrMain_ &= "SELECT COUNT(*) " & vbNewLine
                SQLStrMain_ &= "FROM AC_AcceptDocLevel A" & vbNewLine
                SQLStrMain_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' The name is tested three times, against RowName_ as given and against the
                ' results of GetFarsi and GetArabic on it, and a match on any of the three counts
                ' as a duplicate.
                SQLStrMain_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbNewLine
                SQLStrMain_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbNewLine
                SQLStrMain_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbNewLine
                ' As in IsUnique_AcceptLevel, RowID_ excludes the row being edited from the count.
                SQLStrMain_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                SQLStrMain_ &= vbNewLine

                Connection_.Open()
                With CMD
                    .Connection = Connection_
                    .CommandType = Data.CommandType.Text
                    .CommandText = SQLStrMain_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    ' GetFarsi and GetArabic are called inside the Try, so an exception from
                    ' either is caught and leaves the result False.
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim Count_ As Long = 0
                Count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(CMD.ExecuteScalar, 0)

                ' Count_ of zero gives True; any other value, or an exception before this point,
                ' leaves False.
                If Count_ = 0 Then
                    ReturnValue_ = True
                Else
                    ReturnValue_ = False
                End If


            Catch SqlExc_ As System.Data.SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExc_.Message
                    .ErrNumber = Err.Number & "/" & SqlExc_.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With

            Catch Exc_ As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Finally
                CMD = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try
            Return ReturnValue_
        End Function

    End Class


End Namespace
