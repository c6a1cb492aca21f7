' Reads and writes per-user application settings kept in the AppUserSettings table, and reads rows
' of SC_Fix_AppObject in the Security namespace. Each class exposes its table and column names as
' constants, which serve both to build SQL through SQL_Builder and to index the returned DataRows.
' Insert_ and Update_ run on the Connection and Transaction the caller supplies, so the caller
' owns opening, committing and closing them. The select methods instead open and close their own
' connection from ERP_Common.PublicVariables.CnString. Load_AppUserSettings joins the read path to
' global state: it selects the current user's row and copies each column into
' ERP_Common.PublicVariables.AppUserSettings_. Each method catches exceptions in its own Try and
' reports failure as a False result or an empty DataTable rather than letting the exception reach
' the caller.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.Data.SqlClient
Imports System.Data


Namespace General
    ''' <summary>
    ''' One instance can serve both paths: writes go through the stored connection and transaction,
    ''' while reads ignore those fields and use a fresh connection.
    ''' </summary>
    Public Class AppUserSettings
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer\Namespace General\" & _
                                          "Public Class AppUserSettings\"


        ''' <summary>
        ''' These strings are the literal SQL identifiers; they are handed to SQL_Builder and used
        ''' as DataRow item keys in Load_AppUserSettings, so each must match its table column
        ''' exactly.
        ''' </summary>
        Public Const TableName_ As String = "AppUserSettings"

        Public Const RowID As String = "RowID"
        Public Const UserInfo_ID As String = "UserInfo_ID"
        Public Const PrintCount As String = "PrintCount"
        Public Const InvoicePrintPreview As String = "InvoicePrintPreview"
        Public Const ShowSettleFormAfterPurchase As String = "ShowSettleFormAfterPurchase"
        Public Const ShowSettleFormAfterSale As String = "ShowSettleFormAfterSale"
        Public Const ShowSettleFormAfterPurchaseReturn As String = "ShowSettleFormAfterPurchaseReturn"
        Public Const ShowSettleFormAfterSaleReturn As String = "ShowSettleFormAfterSaleReturn"
        Public Const ShowChequeFormAfterPurchase As String = "ShowChequeFormAfterPurchase"
        Public Const ShowChequeFormAfterSale As String = "ShowChequeFormAfterSale"
        Public Const ShowChequeFormAfterPurchaseReturn As String = "ShowChequeFormAfterPurchaseReturn"
        Public Const ShowChequeFormAfterSaleReturn As String = "ShowChequeFormAfterSaleReturn"
        Public Const AutomaticSettelAfterSale As String = "AutomaticSettelAfterSale"
        Public Const AutomaticSettelAfterSaleReturn As String = "AutomaticSettelAfterSaleReturn"
        Public Const VocalAlarmIfNotFoundGood As String = "VocalAlarmIfNotFoundGood"
        Public Const MsgboxAlarmIfNotFoundGood As String = "MsgboxAlarmIfNotFoundGood"
        Public Const AutomaticSummurizeWhDocD As String = "AutomaticSummurizeWhDocD"
        Public Const QuestionBeforeDeleteWhDocD As String = "QuestionBeforeDeleteWhDocD"
        Public Const DefaultFix_Reports_ID As String = "DefaultFix_Reports_ID"
        Public Const Coffer_ID As String = "Coffer_ID"
        Public Const ShowSettleWithCardReaderFormAfterSale As String = "ShowSettleWithCardReaderFormAfterSale"
        Public Const ShowSettleWithCardReaderFormAfterPurchaseReturn As String = "ShowSettleWithCardReaderFormAfterPurchaseReturn"
        Public Const ShowSettleWithCardReaderFormAfterPurchase As String = "ShowSettleWithCardReaderFormAfterPurchase"
        Public Const ShowSettleWithCardReaderFormAfterSaleReturn As String = "ShowSettleWithCardReaderFormAfterSaleReturn"
        Public Const IsSaveSearchFDate As String = "IsSaveSearchFDate"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Used only by Insert_ and Update_. After the parameterless constructor both stay Nothing
        ''' until the properties are set, and a command with no connection fails at ExecuteNonQuery;
        ''' the method catches that and returns False.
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

        ''' <summary>
        ''' When a transaction is given, it must have been begun on the given connection, because
        ''' SqlClient rejects a command whose transaction belongs to another connection. Pass
        ''' Nothing as the transaction when none is open.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction unset. That is enough for Select_By_RowID and
        ''' Load_AppUserSettings, which open their own connection, but Insert_ and Update_ need the
        ''' properties assigned first.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Creates the user's settings row. Only the user id and the GUID appear in the insert; the
        ''' settings columns are written through Update_.
        ''' </summary>
        Public Function Insert_( _
                                ByVal UserInfo_ID_ As Int64, _
                                ByVal UniqueIdentifierValue_ As Guid _
                                ) As Boolean
            Dim Result = False
            ' A placeholder command is created first so that the Finally block always has an
            ' object to dispose, even when the builder throws before returning.
            Dim Command = New SqlCommand
            Try
                Dim ColumnNames = {UserInfo_ID, _
                                   UniqueIdentifierValue}
                ' Values pair with ColumnNames by position. The Guid is sent in its default string
                ' form, with hyphen-separated hex digits.
                Dim Values = {UserInfo_ID_, _
                              UniqueIdentifierValue_.ToString()}
                Command = SQL_Builder.Build_Insert_Command(TableName_, ColumnNames, Values)
                With Command
                    ' The timeout is in seconds, so 300 allows five minutes.
                    .CommandTimeout = 300
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                ' Result becomes True only if ExecuteNonQuery returns without throwing. Any
                ' SqlException, such as a constraint violation, is shown through Msg.ErrSql and
                ' leaves Result False.
                Command.ExecuteNonQuery()
                Result = True
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            Catch ex As Exception
                Msg.Err(ex.Message, "خطا")
            Finally
                Command.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Overwrites every settings column of the rows whose UserInfo_ID matches. UserInfo_ID is
        ''' absent from ColumnNames, so it only filters and is never rewritten. The returned row
        ''' count is not checked, so the method returns True even when no row matched, for example
        ''' when it is called before Insert_ has run for that user.
        ''' </summary>
        Public Function Update_( _
            ByVal UserInfo_ID_ As Int64, _
            ByVal PrintCount_ As Int16, _
            ByVal InvoicePrintPreview_ As Boolean, _
            ByVal ShowSettleFormAfterPurchase_ As Boolean, _
            ByVal ShowSettleFormAfterSale_ As Boolean, _
            ByVal ShowSettleFormAfterPurchaseReturn_ As Boolean, _
            ByVal ShowSettleFormAfterSaleReturn_ As Boolean, _
            ByVal ShowChequeFormAfterPurchase_ As Boolean, _
            ByVal ShowChequeFormAfterSale_ As Boolean, _
            ByVal ShowChequeFormAfterPurchaseReturn_ As Boolean, _
            ByVal ShowChequeFormAfterSaleReturn_ As Boolean, _
            ByVal AutomaticSettelAfterSale_ As Boolean, _
            ByVal AutomaticSettelAfterSaleReturn_ As Boolean, _
            ByVal VocalAlarmIfNotFoundGood_ As Boolean, _
            ByVal MsgboxAlarmIfNotFoundGood_ As Boolean, _
            ByVal AutomaticSummurizeWhDocD_ As Boolean, _
            ByVal QuestionBeforeDeleteWhDocD_ As Boolean, _
            ByVal DefaultFix_Reports_ID_ As Integer, _
            ByVal Coffer_ID_ As Int64, _
            ByVal ShowSettleWithCardReaderFormAfterSale_ As Boolean, _
            ByVal ShowSettleWithCardReaderFormAfterPurchaseReturn_ As Boolean, _
            ByVal IsSaveSearchFDate_ As Boolean, _
            ByVal ShowSettleWithCardReaderFormAfterPurchase_ As Boolean, _
            ByVal ShowSettleWithCardReaderFormAfterSaleReturn_ As Boolean _
            ) As Boolean
            Dim Result = False
            Dim Command = New SqlCommand
            Try
                ' ColumnNames and Values must keep the same length and order. IsSaveSearchFDate
                ' sits between the card-reader flags in both arrays, so adding or moving a setting
                ' means editing both arrays at the same position.
                Dim ColumnNames = {PrintCount, _
                                    InvoicePrintPreview, _
                                    ShowSettleFormAfterPurchase, _
                                    ShowSettleFormAfterSale, _
                                    ShowSettleFormAfterPurchaseReturn, _
                                    ShowSettleFormAfterSaleReturn, _
                                    ShowChequeFormAfterPurchase, _
                                    ShowChequeFormAfterSale, _
                                    ShowChequeFormAfterPurchaseReturn, _
                                    ShowChequeFormAfterSaleReturn, _
                                    AutomaticSettelAfterSale, _
                                    AutomaticSettelAfterSaleReturn, _
                                    VocalAlarmIfNotFoundGood, _
                                    MsgboxAlarmIfNotFoundGood, _
                                    AutomaticSummurizeWhDocD, _
                                    QuestionBeforeDeleteWhDocD, _
                                    DefaultFix_Reports_ID, _
                                    Coffer_ID, _
                                    ShowSettleWithCardReaderFormAfterSale, _
                                    ShowSettleWithCardReaderFormAfterPurchaseReturn, _
                                    IsSaveSearchFDate, _
                                    ShowSettleWithCardReaderFormAfterPurchase, _
                                    ShowSettleWithCardReaderFormAfterSaleReturn _
                                    }
                ' The items have mixed types (Int16, Boolean, Integer, Int64). Element i is
                ' written to column i of ColumnNames.
                Dim Values = { _
                                    PrintCount_, _
                                    InvoicePrintPreview_, _
                                    ShowSettleFormAfterPurchase_, _
                                    ShowSettleFormAfterSale_, _
                                    ShowSettleFormAfterPurchaseReturn_, _
                                    ShowSettleFormAfterSaleReturn_, _
                                    ShowChequeFormAfterPurchase_, _
                                    ShowChequeFormAfterSale_, _
                                    ShowChequeFormAfterPurchaseReturn_, _
                                    ShowChequeFormAfterSaleReturn_, _
                                    AutomaticSettelAfterSale_, _
                                    AutomaticSettelAfterSaleReturn_, _
                                    VocalAlarmIfNotFoundGood_, _
                                    MsgboxAlarmIfNotFoundGood_, _
                                    AutomaticSummurizeWhDocD_, _
                                    QuestionBeforeDeleteWhDocD_, _
                                    DefaultFix_Reports_ID_, _
                                    Coffer_ID_, _
                                    ShowSettleWithCardReaderFormAfterSale_, _
                                    ShowSettleWithCardReaderFormAfterPurchaseReturn_, _
                                    IsSaveSearchFDate_, _
                                    ShowSettleWithCardReaderFormAfterPurchase_, _
                                    ShowSettleWithCardReaderFormAfterSaleReturn_ _
                                    }
                ' The WHERE text names @UserInfo_ID, which is added separately below; the name
                ' given to AddWithValue must match this literal.
                Command = SQL_Builder.Build_Update_Command(TableName_, _
                                                           ColumnNames, _
                                                           Values, _
                                                           "(UserInfo_ID = @UserInfo_ID)")

                With Command
                    .CommandTimeout = 300
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' AddWithValue infers the SQL type from the Int64 argument, so the filter
                    ' value is sent as bigint.
                    .Parameters.AddWithValue("@UserInfo_ID", UserInfo_ID_)
                    Command.ExecuteNonQuery()
                    Result = True
                End With

            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            Catch ex As Exception
                Msg.Err(ex.Message, "خطا")
            Finally
                Command.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' The argument is matched against the UserInfo_ID column, not RowID. Load_AppUserSettings
        ''' passes the current user's RowID, so the lookup returns that user's settings rows. The
        ''' query uses its own connection rather than Connection_, so it takes no part in
        ''' Transaction_.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Command = New SqlCommand
            Dim ResultDs = New DataSet
            ' Starts as an empty table so that a failed query returns zero rows instead of
            ' Nothing; Load_AppUserSettings relies on Rows.Count to detect that case.
            Dim Result = New DataTable
            Dim Da = New SqlDataAdapter
            Dim Cn = New SqlConnection(ERP_Common.PublicVariables.CnString)
            Try
                Cn.Open()
                Command = SQL_Builder.Build_SelectAll_Command(TableName_, "UserInfo_ID = @UserInfo_ID")
                With Command
                    ' 2000 seconds is about 33 minutes before the command times out.
                    .CommandTimeout = 2000
                    .Connection = Cn
                    .Parameters.AddWithValue("@UserInfo_ID", RowID_)
                End With
                Da.SelectCommand = Command
                ' Cn is already open, so Fill uses it as it is and leaves it open; the Finally
                ' block closes it.
                Da.Fill(ResultDs)
                Result = ResultDs.Tables(0)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            Catch ex As Exception
                Msg.Err(ex.Message, "خطا")
            Finally
                Command.Dispose()
                ResultDs.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Copies the current user's settings into the shared
        ''' ERP_Common.PublicVariables.AppUserSettings_ object, so
        ''' ERP_Common.PublicVariables.CurrentUserInfo_ must be set beforehand. When no row exists
        ''' or the read fails, nothing is assigned and AppUserSettings_ keeps whatever values it
        ''' already had.
        ''' </summary>
        Public Sub Load_AppUserSettings()
            Dim Dt = New DataTable
            Try
                Dt = Select_By_RowID(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                ' Only the first row is read; any further rows for the same user are ignored.
                If Dt.Rows.Count > 0 Then
                    ' Every flag below goes through GetBooleanValue with False as its second
                    ' argument.
                    ERP_Common.PublicVariables.AppUserSettings_.AutomaticSettelAfterSale = GetBooleanValue(Dt.Rows(0).Item(AutomaticSettelAfterSale), False)
                    ERP_Common.PublicVariables.AppUserSettings_.AutomaticSettelAfterSaleReturn = GetBooleanValue(Dt.Rows(0).Item(AutomaticSettelAfterSaleReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.AutomaticSummurizeWhDocD = GetBooleanValue(Dt.Rows(0).Item(AutomaticSummurizeWhDocD), False)
                    ' Numeric columns each pass their own second argument to GetNumericValue: 4
                    ' for DefaultFix_Reports_ID, 1 for PrintCount and -1 for Coffer_ID. The result
                    ' is then converted with CInt or CLng to match the target property.
                    ERP_Common.PublicVariables.AppUserSettings_.DefaultFix_Reports_ID = CInt(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item(DefaultFix_Reports_ID), 4))
                    ERP_Common.PublicVariables.AppUserSettings_.InvoicePrintPreview = GetBooleanValue(Dt.Rows(0).Item(InvoicePrintPreview), False)
                    ERP_Common.PublicVariables.AppUserSettings_.MsgboxAlarmIfNotFoundGood = GetBooleanValue(Dt.Rows(0).Item(MsgboxAlarmIfNotFoundGood), False)
                    ERP_Common.PublicVariables.AppUserSettings_.PrintCount = CInt(GetNumericValue(Dt.Rows(0).Item(PrintCount), 1))
                    ERP_Common.PublicVariables.AppUserSettings_.QuestionBeforeDeleteWhDocD = GetBooleanValue(Dt.Rows(0).Item(QuestionBeforeDeleteWhDocD), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowChequeFormAfterPurchase = GetBooleanValue(Dt.Rows(0).Item(ShowChequeFormAfterPurchase), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowChequeFormAfterPurchaseReturn = GetBooleanValue(Dt.Rows(0).Item(ShowChequeFormAfterPurchaseReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowChequeFormAfterSale = GetBooleanValue(Dt.Rows(0).Item(ShowChequeFormAfterSale), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowChequeFormAfterSaleReturn = GetBooleanValue(Dt.Rows(0).Item(ShowChequeFormAfterSaleReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleFormAfterPurchase = GetBooleanValue(Dt.Rows(0).Item(ShowSettleFormAfterPurchase), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleFormAfterPurchaseReturn = GetBooleanValue(Dt.Rows(0).Item(ShowSettleFormAfterPurchaseReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleFormAfterSale = GetBooleanValue(Dt.Rows(0).Item(ShowSettleFormAfterSale), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleFormAfterSaleReturn = GetBooleanValue(Dt.Rows(0).Item(ShowSettleFormAfterSaleReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.VocalAlarmIfNotFoundGood = GetBooleanValue(Dt.Rows(0).Item(VocalAlarmIfNotFoundGood), False)
                    ERP_Common.PublicVariables.AppUserSettings_.Coffer_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(Dt.Rows(0).Item(Coffer_ID), -1))

                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleWithCardReaderFormAfterSale = GetBooleanValue(Dt.Rows(0).Item(ShowSettleWithCardReaderFormAfterSale), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleWithCardReaderFormAfterPurchaseReturn = GetBooleanValue(Dt.Rows(0).Item(ShowSettleWithCardReaderFormAfterPurchaseReturn), False)
                    ERP_Common.PublicVariables.AppUserSettings_.IsSaveSearchFDate = GetBooleanValue(Dt.Rows(0).Item(IsSaveSearchFDate), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleWithCardReaderFormAfterPurchase = GetBooleanValue(Dt.Rows(0).Item(ShowSettleWithCardReaderFormAfterPurchase), False)
                    ERP_Common.PublicVariables.AppUserSettings_.ShowSettleWithCardReaderFormAfterSaleReturn = GetBooleanValue(Dt.Rows(0).Item(ShowSettleWithCardReaderFormAfterSaleReturn), False)
                End If

            Catch ex As Exception
                ' An exception stops the remaining assignments partway through. Properties
                ' assigned before the failing column keep their new values, later ones keep their
                ' old values, and the message shown ends with the exception text.
                Msg.Err("تنظیمات مخصوص کاربر به درستی بارگذاری نشد" & vbCrLf & ex.Message, "خطا")
            Finally
                Dt.Dispose()
            End Try
        End Sub
    End Class
End Namespace
#If False Then ' SC_Fix_AppObject is built from Security/DataStructure.vb
Namespace Security
    ''' <summary>
    ''' Follows the same structure as AppUserSettings but only reads: it looks up application
    ''' objects by row id, or lists them for a system and an optional object type.
    ''' </summary>
    Public Class SC_Fix_AppObject
        Private Const ClassFullName_ As String = "SR_DatabaseLayer\Namespace Security\" & _
                                            "Public Class SC_Fix_AppObject\"


        Public Const TableName_ As String = "SC_Fix_AppObject"

        Public Const RowID As String = "RowID"
        Public Const RowName As String = "RowName"
        Public Const SC_Fix_AppObjectType_ID As String = "SC_Fix_AppObjectType_ID"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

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

        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Filters on the RowID column and follows the own-connection pattern of
        ''' AppUserSettings.Select_By_RowID. A SqlException is shown through Msg, while any other
        ''' exception is caught with no message; in both cases the empty table created at the start
        ''' is returned.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Command = New SqlCommand
            Dim ResultDs = New DataSet
            Dim Result = New DataTable
            Dim Da = New SqlDataAdapter
            Dim Cn = New SqlConnection(ERP_Common.PublicVariables.CnString)
            Try
                Cn.Open()
                Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Command
                    .CommandTimeout = 2000
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da.SelectCommand = Command
                Da.Fill(ResultDs)
                Result = ResultDs.Tables(0)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            Catch ex As Exception
            Finally
                Command.Dispose()
                ResultDs.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Lists the objects whose type belongs to the given system, exposing the joined type name
        ''' as SC_Fix_AppObjectType_ID_N. A type id of 0 or less turns the type filter off. For
        ''' example, (3, 0, "") returns every object of system 3, while (3, 5, "") keeps only
        ''' objects of type 5.
        ''' </summary>
        Public Function Select_All( _
                            ByVal SC_Fix_Systems_ID_ As Int32, _
                            ByVal SC_Fix_AppObjectType_ID_ As Int32, _
                            ByVal Where_ As String _
                            ) As DataTable
            Dim Command = New SqlCommand
            Dim Ds = New DataSet
            Dim Result = New DataTable
            Dim Da = New SqlDataAdapter
            Dim Cn = New SqlConnection(ERP_Common.PublicVariables.CnString)
            Try
                ' The join query is wrapped as derived table Q so that Where_ can filter on the
                ' computed SC_Fix_AppObjectType_ID_N column, and on the A.* columns, by their
                ' plain names.
                Dim LoopQuery = ""
                LoopQuery &= "SELECT A.*" & vbCrLf
                LoopQuery &= ",FAOT.RowName AS SC_Fix_AppObjectType_ID_N" & vbCrLf
                LoopQuery &= "FROM SC_Fix_AppObject A" & vbCrLf
                LoopQuery &= "INNER JOIN SC_Fix_AppObjectType FAOT ON A.SC_Fix_AppObjectType_ID = FAOT.RowID" & vbCrLf
                LoopQuery &= "WHERE (FAOT.SC_Fix_Systems_ID = @SC_Fix_Systems_ID)" & vbCrLf
                If SC_Fix_AppObjectType_ID_ > 0 Then
                    LoopQuery &= "AND (A.SC_Fix_AppObjectType_ID = @SC_Fix_AppObjectType_ID)" & vbCrLf
                End If
                LoopQuery &= "" & vbCrLf

                Dim myQuery = ""
                ' READ UNCOMMITTED lets the SELECT read without waiting on other sessions' locks,
                ' so it can return rows that are later rolled back.
                myQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                myQuery &= "SELECT * FROM " & vbCrLf
                myQuery &= "(" & LoopQuery & ")Q" & vbCrLf
                ' WHERE (1=1) lets Where_ be empty or begin directly with AND. Where_ is appended
                ' as raw SQL text, so it must be a condition fragment over Q's columns, such as
                ' "AND RowName LIKE N'A%'".
                myQuery &= "WHERE (1=1) " & vbCrLf
                myQuery &= Where_ & vbCrLf
                myQuery &= "" & vbCrLf

                Cn.Open()
                With Command
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = myQuery
                    .Parameters.AddWithValue("@SC_Fix_Systems_ID", SC_Fix_Systems_ID_)
                    ' Both parameters are always added. When the type filter is skipped,
                    ' @SC_Fix_AppObjectType_ID is simply unreferenced in the text, which SQL
                    ' Server accepts.
                    .Parameters.AddWithValue("@SC_Fix_AppObjectType_ID", SC_Fix_AppObjectType_ID_)
                End With
                Da.SelectCommand = Command
                Da.Fill(Ds)
                Result = Ds.Tables(0)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            Catch ex As Exception
                Msg.Err(ex.Message, "خطا")
            Finally
                Command.Dispose()
                Da.Dispose()
                Ds.Dispose()
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try
            Return Result
        End Function
    End Class
End Namespace
#End If
