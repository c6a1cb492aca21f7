' Data access for the GN_PFPT_PC table, whose rows pair a GN_Person_GN_Fix_PersonType_ID with a
' GN_PersonCategory_ID for the current company. Insert_ and Delete_ run on the connection and
' transaction the caller supplies through the constructor or the properties, so several writes can
' commit together. Select_By_RowID and the Get_ lookups ignore both, and each opens and closes its
' own connection from ERP_Common.PublicVariables.CnString. Every method catches its own exceptions
' and writes the message, the number and ClassFullName_ plus the method name into the shared
' ERP_Common.PublicVariables.Err_. Failure shows only through the return value: False, an empty
' table, -1 or an empty string.
Namespace General
Public Class GN_PFPT_PC
    ''' <summary>
    ''' Prefix for the ErrRutine text, so a logged error reads, for example,
    ''' "ERP_DatabaseLayer.General.GN_PFPT_PC.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_PFPT_PC."

    Public Const TableName_ As String = "GN_PFPT_PC"

    ''' <summary>
    ''' Column names that Insert_, Delete_ and Select_By_RowID pass to the SQL builder as plain
    ''' strings, so each must equal the real column name. The Get_ queries spell the same names
    ''' inline and must be changed together with these.
    ''' </summary>
    Public Const [RowID] As String = "RowID"
    Public Const [GN_Company_ID] As String = "GN_Company_ID"
    Public Const [GN_Person_GN_Fix_PersonType_ID] As String = "GN_Person_GN_Fix_PersonType_ID"
    Public Const [GN_PersonCategory_ID] As String = "GN_PersonCategory_ID"
    Public Const [IsActive] As String = "IsActive"
    Public Const [RowDesc] As String = "RowDesc"
    Public Const [InsertedBy] As String = "InsertedBy"
    Public Const [UpdatedBy] As String = "UpdatedBy"
    Public Const [FDateInsert] As String = "FDateInsert"
    Public Const [FDateUpdate] As String = "FDateUpdate"
    Public Const [FTimeInsert] As String = "FTimeInsert"
    Public Const [FTimeUpdate] As String = "FTimeUpdate"
    Public Const [InsertServerDateTime] As String = "InsertServerDateTime"
    Public Const [UpdateServerDateTime] As String = "UpdateServerDateTime"
    Public Const [RowUpdateVersion] As String = "RowUpdateVersion"
    Public Const [UniqueIdentifierValue] As String = "UniqueIdentifierValue"

#Region " Transaction - Connection "
    ''' <summary>
    ''' Insert_ and Delete_ attach this to their command, so it must belong to Connection_, because
    ''' ADO.NET rejects a transaction from another connection. The caller owns Commit and Rollback.
    ''' Leaving it Nothing makes each write commit on its own.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Me.Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' This class never opens or closes it, so Insert_ and Delete_ expect it to be open already.
    ''' The lookup methods declare a local Connection_ that shadows this field, so they never touch
    ''' it.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Me.Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Use this constructor for writes inside a caller's transaction. Passing Nothing as
    ''' _Transaction runs the writes without one.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub


    ''' <summary>
    ''' With this constructor Connection_ stays Nothing until it is set, so Insert_ and Delete_ fail
    ''' when they execute and return False. The lookup methods work without it.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

    Public Function Insert_(ByVal GN_Person_GN_Fix_PersonType_ID_ As Long, ByVal GN_PersonCategory_ID_ As Long _
                    , ByVal RowDesc_ As String _
                    , ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Stays False unless ExecuteNonQuery completes. Any exception leaves it False after its
        ' details are recorded in Err_.
        Dim Ret_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Dim FieldNames_ As Object()
        Dim FieldValues_ As Object()
        Try
            ' The company and user come from the session globals, not from arguments, so each row
            ' is stamped with the currently selected company and the logged-in user.
            Dim CurrentCompanyID As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            Dim CurrentUserID As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID

            ' The insert date and time are built as strings on the client by the library helpers,
            ' not taken from the database server clock.
            Dim CurrentFDateStr As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim CurrentFTimeStr As String = WelmeviaLibrary.Common.Common.MyFormatTime

            ' FieldNames_ and FieldValues_ are paired by position: the n-th name receives the n-th
            ' value, so both arrays must keep the same length and order when a column is added or
            ' removed. Columns not listed here, such as RowID, IsActive and the update fields, are
            ' not supplied by this insert.
            FieldNames_ = New Object() {GN_Company_ID _
                                        , GN_Person_GN_Fix_PersonType_ID _
                                        , GN_PersonCategory_ID _
                                        , RowDesc _
                                        , UniqueIdentifierValue _
                                        , InsertedBy _
                                        , FDateInsert _
                                        , FTimeInsert}

            FieldValues_ = New Object() {CurrentCompanyID _
                                         , GN_Person_GN_Fix_PersonType_ID_ _
                                         , GN_PersonCategory_ID_ _
                                         , RowDesc_ _
                                         , UniqueIdentifierValue_ _
                                         , CurrentUserID _
                                         , CurrentFDateStr _
                                         , CurrentFTimeStr}

            ' The builder returns a new command that replaces the one created at declaration. The
            ' connection, transaction and timeout are then applied to it.
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldNames_, FieldValues_)
            With Command_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' Writes get 300 seconds; the lookups below use 2000.
                .CommandTimeout = 300
            End With
            ' Runs on the caller's connection. If that connection is Nothing or not open, ADO.NET
            ' throws and the general handler records it.
            Command_.ExecuteNonQuery()
            Ret_ = True
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return Ret_
    End Function

    ''' <summary>
    ''' Deletes by RowID alone, with no company filter, on the caller's connection and transaction.
    ''' It returns True once the statement runs even when no row had that RowID, because the
    ''' affected-row count is not checked.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ret_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Dim FieldNames_ As Object()
        Dim FieldValues_ As Object()
        Try
            FieldNames_ = New Object() {RowID}

            FieldValues_ = New Object() {RowID_}

            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldNames_, FieldValues_)
            With Command_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With

            Command_.ExecuteNonQuery()
            Ret_ = True
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return Ret_
    End Function


    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ret_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        ' A local variable that shadows the Connection_ field. It is opened below and closed in
        ' Finally.
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Connection_.Open()
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            DataAdapter_.SelectCommand = Command_
            DataAdapter_.Fill(Ret_)
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' A RowID with no match still yields a table with its columns and zero rows. Only a
        ' failure leaves the DataSet without tables, which gives an empty DataTable with no
        ' columns, so callers should check Rows.Count.
        If Ret_.Tables.Count = 0 Then Return New DataTable
        Return Ret_.Tables(0)
    End Function


    ''' <summary>
    ''' Looks up, within the current company, the row for this person-type id whose category has the
    ''' given category type. It returns that row's RowID, or -1 when nothing matches or the query
    ''' fails.
    ''' </summary>
    Public Function Get_RowID(ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                            , ByVal GN_PersonCategoryType_ID_ As Long) As Long

        Dim Ret_ As Long = -1
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try

            Dim SQLStr_ As String = ""
            ' READ UNCOMMITTED lets the lookup see rows that other transactions have not yet
            ' committed, including an Insert_ still open on another connection, and keeps it from
            ' waiting on their locks.
            SQLStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQLStr_ &= "SELECT A.RowID " & vbNewLine
            SQLStr_ &= "FROM GN_PFPT_PC A" & vbNewLine
            ' Although this is written as a LEFT JOIN, the WHERE test on
            ' PC.GN_PersonCategoryType_ID drops any row without a matching category, because that
            ' column is then NULL.
            SQLStr_ &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbNewLine
            SQLStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQLStr_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
            SQLStr_ &= "AND (PC.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbNewLine
            SQLStr_ &= "" & vbNewLine

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr_

                ' The company comes from the session globals, so the same arguments can give a
                ' different result after the user switches company.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With

            ' ExecuteScalar returns only the first column of the first row. With several matches,
            ' which row comes first is not fixed, because there is no ORDER BY. When no row
            ' matches, ExecuteScalar gives Nothing, and -1 is passed as the fallback for that
            ' case.
            Ret_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Return Ret_
    End Function

    ''' <summary>
    ''' Uses the same filter as Get_RowID but returns the linked GN_PersonCategory_ID. The result is
    ''' again -1 when nothing matches or an error is recorded.
    ''' </summary>
    Public Function Get_GN_PersonCategory_ID(ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                            , ByVal GN_PersonCategoryType_ID_ As Long) As Long

        Dim Ret_ As Long = -1
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try

            Dim SQLStr_ As String = ""
            SQLStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQLStr_ &= "SELECT A.GN_PersonCategory_ID " & vbNewLine
            SQLStr_ &= "FROM GN_PFPT_PC A" & vbNewLine
            SQLStr_ &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbNewLine
            SQLStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQLStr_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
            SQLStr_ &= "AND (PC.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbNewLine
            SQLStr_ &= "" & vbNewLine

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr_

                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With

            Ret_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Return Ret_
    End Function


    ''' <summary>
    ''' Uses the same filter again but returns the category's FullRowCode as text. An empty string
    ''' is passed as the fallback, and it is also the result after a recorded error.
    ''' </summary>
    Public Function Get_GN_PersonCategory_ID_C(ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                            , ByVal GN_PersonCategoryType_ID_ As Long) As String

        Dim Ret_ As String = ""
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try

            Dim SQLStr_ As String = ""
            SQLStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQLStr_ &= "SELECT PC.FullRowCode " & vbNewLine
            SQLStr_ &= "FROM GN_PFPT_PC A" & vbNewLine
            SQLStr_ &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbNewLine
            SQLStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQLStr_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
            SQLStr_ &= "AND (PC.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbNewLine
            SQLStr_ &= "" & vbNewLine

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr_

                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With

            Ret_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Command_.ExecuteScalar, "")
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID_C"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID_C"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Return Ret_
    End Function

    ''' <summary>
    ''' Works like Get_GN_PersonCategory_ID_C but returns PC.FullRowName.
    ''' </summary>
    Public Function Get_GN_PersonCategory_ID_N(ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                            , ByVal GN_PersonCategoryType_ID_ As Long) As String

        Dim Ret_ As String = ""
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try

            Dim SQLStr_ As String = ""
            SQLStr_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQLStr_ &= "SELECT PC.FullRowName " & vbNewLine
            SQLStr_ &= "FROM GN_PFPT_PC A" & vbNewLine
            SQLStr_ &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbNewLine
            SQLStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQLStr_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
            SQLStr_ &= "AND (PC.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbNewLine
            SQLStr_ &= "" & vbNewLine

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr_

                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With

            Ret_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Command_.ExecuteScalar, "")
        Catch Ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID_N"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_GN_PersonCategory_ID_N"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Return Ret_
    End Function

End Class
End Namespace
