' Reads and writes settings columns of the GN_AppSetting table, one set of values per company
' keyed by GN_Company_ID. Update_ writes the inventory system value, seven flags and update audit
' data on the caller's Connection and Transaction, so those must be set by the constructor or the
' properties before it is called. Every read method instead opens its own connection from CnString
' and closes it before returning. The scalar reads filter on the shared CurrentCompanyInfo_.RowID
' and run under READ UNCOMMITTED. Failures are caught and recorded in Err_, and the method returns
' its default: False, -1, an empty table or Nothing.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace General

Public Class GN_AppSetting
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, with the method name appended, giving for example
    ''' "ERP_DatabaseLayer.General.GN_AppSetting.Update_", or "...GN_AppSetting.[Select_By_RowID]"
    ''' for the two table reads, which wrap the name in brackets.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General." + "GN_AppSetting."
    ''' <summary>
    ''' Table name used in every statement built here, both through SQL_Builder and in the
    ''' hand-written SELECTs.
    ''' </summary>
    Public Const TableName_ As String = "GN_AppSetting"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    ''' <summary>
    ''' Written from an InventoryRecordSystem enum by Update_ and read back as a plain Int32 by
    ''' Get_InventoryRecordSystem, so the column holds the enum's underlying number.
    ''' </summary>
    Public Const InventoryRecordSystem As String = "InventoryRecordSystem"
    ''' <summary>
    ''' The seven flags from here through IsAC_AutoDoc_SL are written together by Update_, and each
    ''' has its own Boolean getter.
    ''' </summary>
    Public Const IsWH_AutoDocWith_PR_InvoiceH As String = "IsWH_AutoDocWith_PR_InvoiceH"
    Public Const IsWH_AutoDocWith_PR_InvoiceReturnH As String = "IsWH_AutoDocWith_PR_InvoiceReturnH"
    Public Const IsWH_AutoDocWith_SL_InvoiceH As String = "IsWH_AutoDocWith_SL_InvoiceH"
    Public Const IsWH_AutoDocWith_SL_InvoiceReturnH As String = "IsWH_AutoDocWith_SL_InvoiceReturnH"
    Public Const IsAC_AutoDoc_TR As String = "IsAC_AutoDoc_TR"
    Public Const IsAC_AutoDoc_PR As String = "IsAC_AutoDoc_PR"
    Public Const IsAC_AutoDoc_SL As String = "IsAC_AutoDoc_SL"
    ''' <summary>
    ''' This flag and the next one have getters, but Update_ does not write them.
    ''' </summary>
    Public Const CanInsertNotBalancedAccountingDoc As String = "CanInsertNotBalancedAccountingDoc"
    Public Const IsAC_DocHMustAcceptedToLastLevelBeforeFixing As String = "IsAC_DocHMustAcceptedToLastLevelBeforeFixing"
    ''' <summary>
    ''' These three columns are read only through Get_Setting and are not written by any method
    ''' here.
    ''' </summary>
    Public Const BankingImagePath As String = "BankingImagePath"
    Public Const MinimumBalance As String = "MinimumBalance"
    Public Const BN_Account_BankMellatID_Prefix As String = "BN_Account_BankMellatID_Prefix"
    ''' <summary>
    ''' Of the audit columns below, Update_ writes only UpdatedBy, FDateUpdate, FTimeUpdate,
    ''' UpdateServerDateTime and RowUpdateVersion; the insert-side names are declared but not used
    ''' by this class's methods.
    ''' </summary>
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    ''' <summary>
    ''' In Update_ its new value is given as the expression RowUpdateVersion + 1 rather than as a
    ''' number sent from the client.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    ''' <summary>
    ''' Use this constructor before Update_, which runs its command on these two objects. The caller
    ''' owns both, so opening the connection and committing or rolling back the transaction are left
    ''' to the caller.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction_ and Connection_ as Nothing. That is enough for the read methods, which
    ''' build their own connections, but Update_ then needs both properties set first.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Used only by Update_; no read method looks at this field.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    ''' <summary>
    ''' Like Transaction_, used only by Update_. The command is given it as it is, so it must
    ''' already be open when Update_ runs.
    ''' </summary>
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    ''' <summary>
    ''' Writes the inventory system, seven flags and update audit data to the current company's
    ''' rows, and returns True once the statement has run. The result does not depend on how many
    ''' rows changed, so a company with no row still gets True. On any exception it returns False
    ''' and fills Err_.
    ''' </summary>
    Public Function Update_(ByVal InventoryRecordSystem_ As ERP_Common.Enums.InventoryRecordSystem,
                            ByVal IsWH_AutoDocWith_PR_InvoiceH_ As Boolean,
                            ByVal IsWH_AutoDocWith_PR_InvoiceReturnH_ As Boolean,
                            ByVal IsWH_AutoDocWith_SL_InvoiceH_ As Boolean,
                            ByVal IsWH_AutoDocWith_SL_InvoiceReturnH_ As Boolean,
                            ByVal IsAC_AutoDoc_TR_ As Boolean,
                            ByVal IsAC_AutoDoc_PR_ As Boolean,
                            ByVal IsAC_AutoDoc_SL_ As Boolean) As Boolean
        ' Stays False unless ExecuteNonQuery returns without throwing.
        Dim Res As Boolean = False
        ' Created here so the Finally block has an object to dispose even if the builder call
        ' throws before Command is reassigned.
        Dim Command As SqlCommand = New SqlCommand
        Try
            ' The user id here and the company id bound below come from the shared
            ' CurrentUserInfo_ and CurrentCompanyInfo_ state, not from parameters, so both must be
            ' set before calling.
            Dim MyUserID As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate As String = Common.Common.MyFormatTime
            ' These two values carry SQL expressions, GETDATE() and RowUpdateVersion + 1, behind a
            ' marker prefix instead of plain data; their positions in Values must stay matched to
            ' UpdateServerDateTime and RowUpdateVersion in PlaceHolders.
            Dim UpdateServerDateTime_Str As String = "<<Sql_Keyword>> GETDATE() "
            Dim Equations As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            'Replacement
            Dim PlaceHolders = New Object() {
                GN_AppSetting.InventoryRecordSystem,
                GN_AppSetting.IsWH_AutoDocWith_PR_InvoiceH,
                GN_AppSetting.IsWH_AutoDocWith_PR_InvoiceReturnH,
                GN_AppSetting.IsWH_AutoDocWith_SL_InvoiceH,
                GN_AppSetting.IsWH_AutoDocWith_SL_InvoiceReturnH,
                GN_AppSetting.IsAC_AutoDoc_TR,
                GN_AppSetting.IsAC_AutoDoc_PR,
                GN_AppSetting.IsAC_AutoDoc_SL,
                GN_AppSetting.UpdatedBy,
                GN_AppSetting.FDateUpdate,
                GN_AppSetting.FTimeUpdate,
                GN_AppSetting.UpdateServerDateTime,
                GN_AppSetting.RowUpdateVersion
            }
            ' PlaceHolders and Values are parallel: entry i of Values belongs to the column named
            ' at entry i of PlaceHolders, and both hold 13 entries, so a new setting must go at
            ' the same position in both arrays.
            Dim Values = New Object() {
                InventoryRecordSystem_,
                IsWH_AutoDocWith_PR_InvoiceH_,
                IsWH_AutoDocWith_PR_InvoiceReturnH_,
                IsWH_AutoDocWith_SL_InvoiceH_,
                IsWH_AutoDocWith_SL_InvoiceReturnH_,
                IsAC_AutoDoc_TR_,
                IsAC_AutoDoc_PR_,
                IsAC_AutoDoc_SL_,
                MyUserID,
                FDateUpdate,
                FTimeUpdate,
                UpdateServerDateTime_Str,
                Equations
            }
            ' The filter text becomes "(GN_Company_ID = @GN_Company_ID)", so the update reaches
            ' every row of the current company. The parameter itself is added below, after the
            ' builder returns the command.
            Command = SQL_Builder.Build_Update_Command(GN_AppSetting.TableName_, PlaceHolders, Values,
                                                       "(" & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")")
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' 300 seconds, shorter than the 2000 used by the reads.
                .CommandTimeout = 300
                ' This name must match the @GN_Company_ID in the filter passed to the builder, or
                ' SQL Server rejects the statement for an undeclared variable.
                .Parameters.AddWithValue("@" & GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Command.ExecuteNonQuery()
            Res = True
        Catch sqlexp As SqlException
            ' ErrNumber joins VB's Err.Number and the SqlException ErrorCode with a slash, as
            ' "<Err.Number>/<ErrorCode>"; the non-SQL branch below stores Err.Number alone.
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err.Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "Update_"
        Finally
            ' Disposes whatever Command holds at this point, which on the normal path is the built
            ' command.
            Command.Dispose()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Returns all columns of the row whose RowID equals RowID_. It uses a fresh connection from
    ''' CnString rather than Connection_ or Transaction_, so it runs outside any transaction held by
    ''' this object.
    ''' </summary>
    Public Function Select_By_RowID(RowID_ As Long) As DataTable
        ' Fill adds a table to ds only when the query runs, so after a failure ds is still empty,
        ' which the check at the end relies on.
        Dim ds As DataSet = New DataSet
        Dim sqlAdp As SqlDataAdapter = New SqlDataAdapter
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim sqlcmd As SqlCommand = New SqlCommand
        Try
            cn.Open()
            sqlcmd = SQL_Builder.Build_SelectAll_Command(GN_AppSetting.TableName_,
                         GN_AppSetting.RowID & "=@" & GN_AppSetting.RowID)
            With sqlcmd
                .Connection = cn
                ' 2000 seconds, the same long timeout as the other reads in this class except
                ' Get_Setting.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & GN_AppSetting.RowID, RowID_)
            End With
            sqlAdp.SelectCommand = sqlcmd
            ' Fill uses the connection already opened above and leaves it open, so the Finally
            ' block has to close it.
            sqlAdp.Fill(ds)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err.Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "[Select_By_RowID]"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "[Select_By_RowID]"
        Finally
            sqlcmd.Dispose()
            sqlAdp.Dispose()
            ' The state check covers the case where cn.Open itself threw and there is nothing to
            ' close.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        ' Callers get an empty DataTable rather than Nothing when the query failed, so a failure
        ' looks like "no row" unless Err_ is checked.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Same flow as Select_By_RowID with the filter on the company column instead, so it can return
    ''' more than one row.
    ''' </summary>
    Public Function Select_By_GN_Company_ID(GN_Company_ID_ As Long) As DataTable
        Dim ds As DataSet = New DataSet
        Dim sqlAdp As SqlDataAdapter = New SqlDataAdapter
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim sqlcmd As SqlCommand = New SqlCommand
        Try
            cn.Open()
            sqlcmd = SQL_Builder.Build_SelectAll_Command(GN_AppSetting.TableName_,
                         GN_AppSetting.GN_Company_ID & "=@" & GN_AppSetting.GN_Company_ID)
            With sqlcmd
                .Connection = cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            sqlAdp.SelectCommand = sqlcmd
            sqlAdp.Fill(ds)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err.Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "[Select_By_GN_Company_ID]"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ + "[Select_By_GN_Company_ID]"
        Finally
            sqlcmd.Dispose()
            sqlAdp.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        ' As in Select_By_RowID, a failed query yields an empty table here.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the stored inventory record system number for the current company, or -1 when the
    ''' query throws; the same -1 is the fallback handed to GetNumericValue.
    ''' </summary>
    Public Function Get_InventoryRecordSystem() As Int32
        Dim Res As Int32 = -1
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            ' READ UNCOMMITTED lets this read skip waiting on locks held by other transactions, so
            ' it may return a value written by an Update_ that has not committed yet and may still
            ' be rolled back.
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.InventoryRecordSystem & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            ' The alias A is declared in the FROM line above, and the company column is qualified
            ' with it.
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            ' ExecuteScalar returns only the first column of the first row, so if several rows
            ' match the company the rest are ignored; with no row it returns Nothing.
            Res = Convert.ToInt32(Validating.GetNumericValue(Command.ExecuteScalar, -1D))
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_InventoryRecordSystem"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_InventoryRecordSystem"
        Finally
            Command = Nothing
            ' The state check covers a failed cn.Open, after which there is no open connection to
            ' close.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Same pattern as Get_InventoryRecordSystem for one flag column. False is both the starting
    ''' result and the fallback given to GetBooleanValue, so a failed query reads the same as the
    ''' flag being off.
    ''' </summary>
    Public Function Get_IsWH_AutoDocWith_PR_InvoiceH() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsWH_AutoDocWith_PR_InvoiceH & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_PR_InvoiceH"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_PR_InvoiceH"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsWH_AutoDocWith_PR_InvoiceReturnH flag of the current company; it differs from
    ''' the previous getter only in the selected column and the routine name recorded in Err_.
    ''' </summary>
    Public Function Get_IsWH_AutoDocWith_PR_InvoiceReturnH() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsWH_AutoDocWith_PR_InvoiceReturnH & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            ' The routine name here must follow the method name, since it is the only record in
            ' Err_ of where the error came from.
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_PR_InvoiceReturnH"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_PR_InvoiceReturnH"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsWH_AutoDocWith_SL_InvoiceH flag of the current company, with False on error.
    ''' </summary>
    Public Function Get_IsWH_AutoDocWith_SL_InvoiceH() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsWH_AutoDocWith_SL_InvoiceH & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_SL_InvoiceH"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_SL_InvoiceH"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsWH_AutoDocWith_SL_InvoiceReturnH flag of the current company, with False on
    ''' error.
    ''' </summary>
    Public Function Get_IsWH_AutoDocWith_SL_InvoiceReturnH() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsWH_AutoDocWith_SL_InvoiceReturnH & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_SL_InvoiceReturnH"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsWH_AutoDocWith_SL_InvoiceReturnH"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsAC_AutoDoc_TR flag written by Update_; a missing row or a failed query both give
    ''' False.
    ''' </summary>
    Public Function Get_IsAC_AutoDoc_TR() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsAC_AutoDoc_TR & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_TR"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_TR"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsAC_AutoDoc_PR flag written by Update_; a missing row or a failed query both give
    ''' False.
    ''' </summary>
    Public Function Get_IsAC_AutoDoc_PR() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsAC_AutoDoc_PR & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_PR"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_PR"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the IsAC_AutoDoc_SL flag written by Update_; a missing row or a failed query both give
    ''' False.
    ''' </summary>
    Public Function Get_IsAC_AutoDoc_SL() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsAC_AutoDoc_SL & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_SL"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_AutoDoc_SL"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads CanInsertNotBalancedAccountingDoc, a column Update_ does not write; failures give
    ''' False.
    ''' </summary>
    Public Function Get_CanInsertNotBalancedAccountingDoc() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.CanInsertNotBalancedAccountingDoc & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_CanInsertNotBalancedAccountingDoc"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_CanInsertNotBalancedAccountingDoc"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads IsAC_DocHMustAcceptedToLastLevelBeforeFixing, also outside what Update_ writes;
    ''' failures give False.
    ''' </summary>
    Public Function Get_IsAC_DocHMustAcceptedToLastLevelBeforeFixing() As Boolean
        Dim Res As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand

        Try
            Dim Query As String = ""
            Query += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query += "SELECT " & GN_AppSetting.IsAC_DocHMustAcceptedToLastLevelBeforeFixing & " " & vbCrLf
            Query += "FROM " & GN_AppSetting.TableName_ & " A" & vbCrLf
            Query += "WHERE (A." & GN_AppSetting.GN_Company_ID & " = @" & GN_AppSetting.GN_Company_ID & ")" & vbCrLf
            Query += vbCrLf

            cn.Open()
            With Command
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" + GN_AppSetting.GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Validating.GetBooleanValue(Command.ExecuteScalar, False)
        Catch sqlexp As SqlException
            Err_.ErrDesc = sqlexp.Message
            Err_.ErrNumber = Err().Number & "/" & sqlexp.ErrorCode
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_DocHMustAcceptedToLastLevelBeforeFixing"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err().Number
            Err_.ErrRutine = ClassFullName_ + "Get_IsAC_DocHMustAcceptedToLastLevelBeforeFixing"
        Finally
            Command = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' The banking settings of the current company: the folder of the banking images (account
    ''' signatures, customer pictures), the minimum balance an account may keep, and the prefix of
    ''' the Mellat bank identifier of an account. Unset, they read as "" and 0.
    ''' </summary>
    Public Function Get_BankingImagePath() As String
        ' Get_Setting returns the raw scalar (Nothing, DBNull or the column value), which is
        ' passed to GetStringValue with "" as the fallback.
        Return Validating.GetStringValue(Get_Setting(BankingImagePath), "")
    End Function
    Public Function Get_MinimumBalance() As Decimal
        ' The 0D fallback is also what is passed along when Get_Setting returns Nothing after a
        ' failed query.
        Return Validating.GetNumericValue(Get_Setting(MinimumBalance), 0D)
    End Function
    Public Function Get_BN_Account_BankMellatID_Prefix() As String
        ' Read the same way as the image path, with "" as the fallback.
        Return Validating.GetStringValue(Get_Setting(BN_Account_BankMellatID_Prefix), "")
    End Function
    ''' <summary>
    ''' Shared reader for the three banking getters. It builds the same READ UNCOMMITTED
    ''' single-column SELECT as the typed getters, but returns the raw scalar and leaves conversion
    ''' to the caller. Column_ is pasted into the SQL text, so only the class's column-name
    ''' constants belong here, as the three getters pass.
    ''' </summary>
    Private Function Get_Setting(ByVal Column_ As String) As Object
        Dim Res As Object = Nothing
        Dim cn As SqlConnection = New SqlConnection(CnString)
        Dim Command As SqlCommand = New SqlCommand
        ' No CommandTimeout is set, so the SqlCommand default of 30 seconds applies, unlike the
        ' 2000 seconds of the other reads.
        Try
            cn.Open()
            With Command
                .Connection = cn
                .CommandText = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; SELECT A." & Column_ & " FROM " & TableName_ & " A WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")"
                .Parameters.AddWithValue("@" + GN_Company_ID, CurrentCompanyInfo_.RowID)
            End With
            Res = Command.ExecuteScalar
        Catch ex As Exception
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err().Number
            ' Builds the routine name from the column; for example, Column_ "MinimumBalance" gives
            ' "ERP_DatabaseLayer.General.GN_AppSetting.Get_MinimumBalance", which matches the
            ' public getter's name.
            Err_.ErrRutine = ClassFullName_ + "Get_" + Column_
        Finally
            ' The command is disposed here, then the connection is closed if Open had succeeded.
            Command.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Res
    End Function
End Class

End Namespace
