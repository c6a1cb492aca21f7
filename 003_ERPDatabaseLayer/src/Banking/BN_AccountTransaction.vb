' Stores and reads bank account transaction rows: inserting them, updating their pay-to, cheque
' and balance columns, deleting them, fetching single values and lists, and computing an
' allocated-loan amount over a period. Writes run on the Connection_ and Transaction_ the caller
' supplies, so several writes can commit or roll back together. Reads each open their own
' short-lived connection from CnString, and the hand-written ones set READ UNCOMMITTED.
' RemainedPrice holds a running balance per account in RowID order, and
' Update_RemainedPrice_AfterDelete rebuilds it after a delete. Errors are caught inside each
' method, recorded in the shared Err_ object, and replaced by a fallback such as False, -1, an
' empty string or zero.
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Banking
''' <summary>
''' The column-name constants below are passed to the SQL builder and used to index DataRow values,
''' so each one must match its table column exactly.
''' </summary>
Public Class BN_AccountTransaction
    ''' <summary>
    ''' Prefix written into Err_.ErrRutine together with the method name, so a recorded error shows
    ''' which routine set it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountTransaction."
    ''' <summary>
    ''' Table name given to the insert, update, delete and select-all builders.
    ''' </summary>
    Public Const TableName_ As String = "BN_AccountTransaction"
    ''' <summary>
    ''' RowID order is treated as the account's sequence of transactions. Balance rebuilding,
    ''' neighbour lookups and every list sort use it rather than FDate.
    ''' </summary>
    Public Const RowID As String = "RowID" 'int
    Public Const GN_Company_ID As String = "GN_Company_ID" 'int
    ''' <summary>
    ''' Every balance calculation here is scoped to one BN_Account_ID, so rows of other accounts
    ''' never enter a running balance.
    ''' </summary>
    Public Const BN_Account_ID As String = "BN_Account_ID" 'bigint
    Public Const BN_Fix_AccountTransactionType_ID As String = "BN_Fix_AccountTransactionType_ID" 'int
    Public Const BN_Fix_AccountTransactionType2_ID As String = "BN_Fix_AccountTransactionType2_ID" 'int
    'Transaction Related Info-----------------
    Public Const TR_Coffer_ID As String = "TR_Coffer_ID" 'bigint
    ''' <summary>
    ''' Dates are stored as 10-character strings and times as 8-character strings. Get_AllocatedLoan
    ''' converts FDate with FarsiDate.En_Date, so stored values must be in a form that function
    ''' accepts.
    ''' </summary>
    Public Const FDate As String = "FDate" 'Char(10)
    Public Const FTime As String = "FTime" 'Char(8)
    Public Const InPrice As String = "InPrice" 'decimal
    Public Const OutPrice As String = "OutPrice" 'decimal
    ''' <summary>
    ''' Balance after this row: the previous row's RemainedPrice plus InPrice minus OutPrice, as
    ''' rolled forward by Update_RemainedPrice_AfterDelete.
    ''' </summary>
    Public Const RemainedPrice As String = "RemainedPrice" 'decimal
    Public Const DocSerial As String = "DocSerial" 'nvarchar(50)
    Public Const PayerOrReceiverName As String = "PayerOrReceiverName" 'nvarchar(100)
    Public Const PayerOrReceiverAdrs As String = "PayerOrReceiverAdrs" 'nvarchar(250)
    Public Const PayerOrReceiverPhoneNumber As String = "PayerOrReceiverPhoneNumber" 'nvarchar(100)
    Public Const PayerOrReceiverMoreInfo As String = "PayerOrReceiverMoreInfo" 'nvarchar(250)
    'POS Related Info----------------------------------
    Public Const TR_BankAccountPOS_ID As String = "TR_BankAccountPOS_ID" 'bigint
    Public Const POS_Bank As String = "POS_Bank" 'nvarchar(255)
    Public Const POS_CardNo As String = "POS_CardNo" 'nvarchar(20)
    Public Const POS_AccountOwnerName As String = "POS_AccountOwnerName" 'nvarchar(300)
    'Draft Related Info--------------------------------------
    Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID" 'bigint
    Public Const DraftBank As String = "DraftBank" 'nvarchar(255)
    Public Const DraftBranch As String = "DraftBranch" 'nvarchar(255)
    Public Const DraftNo As String = "DraftNo" 'nvarchar(20)
    Public Const DraftFDate As String = "DraftFDate" 'Char(10)
    Public Const DraftPersonName As String = "DraftPersonName" 'nvarchar(300)
    'Cheque Receive Related Info-----------------------------
    Public Const TR_ChequeRecD_ID As String = "TR_ChequeRecD_ID" 'bigint
    'ChequePay Related Info----------------------------------
    Public Const PayToBank As String = "PayToBank" 'nvarchar(255)
    Public Const PayToBranch As String = "PayToBranch" 'nvarchar(255)
    Public Const PayToAccountNo As String = "PayToAccountNo" 'nvarchar(20)
    Public Const PayToPersonName As String = "PayToPersonName" 'nvarchar(300)
    'PayTo Info------------------------------------
    Public Const PayToNo As String = "PayToNo" 'nvarchar(50)
    ''' <summary>
    ''' Stays NULL until something writes it, for example Update_PayTo_INFO. Select_For_PayTo lists
    ''' only rows where it is still NULL.
    ''' </summary>
    Public Const PayToFDate As String = "PayToFDate" 'Char(10)
    Public Const TR_ChequePayD_ID As String = "TR_ChequePayD_ID" 'bigint
    Public Const PayToWage1 As String = "PayToWage1" 'decimal
    Public Const PayToWage2 As String = "PayToWage2" 'decimal
    Public Const PayToBankAccountOrCoffer As String = "PayToBankAccountOrCoffer" 'nvarchar(255)
    ''' <summary>
    ''' For PayToWage1Type and PayToWage2Type, Update_PayTo_INFO stores NULL when the value passed
    ''' is 2.
    ''' </summary>
    Public Const PayToWage1Type As String = "PayToWage1Type" 'tinyint
    Public Const PayToWage2Type As String = "PayToWage2Type" 'tinyint
    Public Const BN_AccountTransaction_ID_PayToWage1 As String = "BN_AccountTransaction_ID_PayToWage1" 'bigint
    'Standard Info----------------------
    Public Const BN_AccountBookPage_ID As String = "BN_AccountBookPage_ID" 'bigint
    ''' <summary>
    ''' Insert_ fills ComputerNameInsert with My.Computer.Name of the client machine that wrote the
    ''' row.
    ''' </summary>
    Public Const ComputerNameInsert As String = "ComputerNameInsert" 'nvarchar(50)
    Public Const ComputerNameUpdate As String = "ComputerNameUpdate" 'nvarchar(50)
    Public Const IsActive As String = "IsActive" 'bit
    Public Const RowDesc As String = "RowDesc" 'nvarchar(250)
    Public Const InsertedBy As String = "InsertedBy" 'int
    Public Const UpdatedBy As String = "UpdatedBy" 'int
    Public Const FDateInsert As String = "FDateInsert" 'Char(10)
    Public Const FDateUpdate As String = "FDateUpdate" 'Char(10)
    Public Const FTimeInsert As String = "FTimeInsert" 'Char(8)
    Public Const FTimeUpdate As String = "FTimeUpdate" 'Char(8)
    Public Const InsertServerDateTime As String = "InsertServerDateTime" 'DateTime
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime" 'DateTime
    ''' <summary>
    ''' Only Update_PayTo_INFO increments this, and it does so in SQL. The other updates here leave
    ''' it unchanged.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion" 'int
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'nvarchar(100)
    ''' <summary>
    ''' Used only by the write methods: Insert_, the Update_ methods and Delete_. Read methods
    ''' ignore it and open their own connection.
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
    ''' Binds the instance to a connection and its transaction so that writes issued through it
    ''' share one unit of work. The connection must already be open, because the write methods
    ''' execute on it without opening it.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing. That is enough for the read methods, but the
    ''' Connection and Transaction properties must be set before any write.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Finds the nearest earlier row of the same account, that is, the largest RowID below RowID_.
    ''' RowID_ itself need not exist, so this works after the row has been deleted. For rows 10, 12
    ''' and 15 and a RowID_ of 12 the result is 10; for a RowID_ of 10 it is -1.
    ''' </summary>
    Private Function Get_Before_RowID(ByVal RowID_ As Long, ByVal BN_Account_ID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Mystr As String = ""
        Dim RowID_BeforeDeleted_ As Long = -1
        Try
            Mystr = ""

            ' READ UNCOMMITTED lets this separate connection see rows that the caller's still-open
            ' Transaction_ has written, instead of waiting on that transaction's locks.
            Mystr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Mystr &= "DECLARE @RowID_BeforeDeleted AS BIGINT" & vbNewLine
            Mystr &= "SELECT @RowID_BeforeDeleted = MAX(A.RowID)" & vbNewLine
            Mystr &= "FROM BN_AccountTransaction A" & vbNewLine
            Mystr &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Mystr &= "AND (A.RowID < @RowID_Deleted)" & vbNewLine
            Mystr &= "" & vbNewLine
            Mystr &= "SELECT @RowID_BeforeDeleted" & vbNewLine
            Mystr &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Mystr
                .Parameters.AddWithValue("@RowID_Deleted", RowID_)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With
            ' MAX over no matching rows returns NULL, which GetNumericValue maps to the -1
            ' fallback. A query that throws also leaves -1, so the two cases look the same to the
            ' caller.
            RowID_BeforeDeleted_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
            '----------------------------------------------------------------------------------------------------------------
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Before_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Before_RowID"
        Finally
            Cmd = Nothing
            ' Finally closes the private connection whether or not the query succeeded, so no call
            ' leaves a connection open.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return RowID_BeforeDeleted_
    End Function
    ''' <summary>
    ''' Mirror of Get_Before_RowID: returns the smallest RowID above RowID_ in the same account, or
    ''' -1 when none exists. For rows 10, 12 and 15 and a RowID_ of 10 it returns 12.
    ''' </summary>
    Private Function Get_After_RowID(ByVal RowID_ As Long, ByVal BN_Account_ID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim RowID_AfterDeleted_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "DECLARE @RowID_AfterDeleted AS BIGINT" & vbNewLine
            Myst &= "SELECT @RowID_AfterDeleted = MIN(A.RowID)" & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Myst &= "AND (A.RowID > @RowID_Deleted)" & vbNewLine
            Myst &= "" & vbNewLine
            Myst &= "SELECT @RowID_AfterDeleted" & vbNewLine
            Myst &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID_Deleted", RowID_)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With
            RowID_AfterDeleted_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
            '----------------------------------------------------------------------------------------------------------------
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_After_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_After_RowID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return RowID_AfterDeleted_
    End Function
    ''' <summary>
    ''' Returns every row of the account strictly after RowID_, in ascending RowID order, which is
    ''' the order the balance is rolled forward in. The filter is by account only, not by company.
    ''' </summary>
    Private Function Select_For_UpdateRemainedPrice_AfterDelete(ByVal RowID_ As Long, ByVal BN_Account_ID_ As Long) As DataTable
        Dim Myst As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            Myst = ""
            Myst &= "SELECT A.*" & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Myst &= "AND (A.RowID > @RowID_Start)" & vbNewLine
            Myst &= "" & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            ' Wrapping the inner query as Q lets the outer ORDER BY refer to its columns by name.
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            MystFull &= "ORDER BY RowID ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowID_Start", RowID_)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Feeds Get_AllocatedLoan with RowID, FDate and RemainedPrice for one account in the current
    ''' company, optionally limited by date range and IsActive, sorted by RowID. Where_ is inserted
    ''' as raw text after WHERE (1=1), so it must be empty or start with AND, and may use only those
    ''' three columns.
    ''' </summary>
    Private Function Select_For_Calc_Loan(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal BN_Account_ID_ As Long _
    , ByVal SearchDocs_ As SearchDocs, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal Where_ As String) As DataTable
        Dim Myst As String, FilterIsActive As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            FilterIsActive = ""
            ' IsActive_ becomes an extra AND clause. All, or any value not listed, leaves the
            ' filter empty.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    FilterIsActive = ""
                Case ERP_Common.Enums.IsActive.Yes
                    FilterIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    FilterIsActive = "and (A.IsActive=0)"
            End Select
            Myst = ""

            Myst &= "SELECT A.RowID" & vbNewLine
            Myst &= ",A.FDate" & vbNewLine
            Myst &= ",A.RemainedPrice" & vbNewLine
            Myst &= "FROM BN_AccountTransaction A " & vbNewLine
            Myst &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Myst &= "AND (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            ' BETWEEN on char(10) strings compares text, so the range holds only when every date
            ' uses the same zero-padded, year-first layout.
            Select Case SearchDocs_
                Case SearchDocs.No
                Case SearchDocs.Yes
                    Myst &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
            End Select
            Myst &= FilterIsActive & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            MystFull &= Where_ & vbNewLine
            MystFull &= "ORDER BY RowID ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                ' Both date parameters are always added, even when SearchDocs_ is No and the text
                ' does not reference them.
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Adds one transaction row inside the caller's transaction and returns True on success.
    ''' RemainedPrice_ is stored exactly as passed; nothing in this method computes the balance. The
    ''' PayToNo, PayToFDate, wage and PayToBankAccountOrCoffer columns are not part of this insert;
    ''' Update_PayTo_INFO writes them.
    ''' </summary>
    Public Function Insert_( _
     ByVal BN_Account_ID_ As Long _
     , ByVal BN_Fix_AccountTransactionType_ID_ As Integer _
     , ByVal BN_Fix_AccountTransactionType2_ID_ As Object _
     , ByVal TR_Coffer_ID_ As Object _
     , ByVal FDate_ As String _
     , ByVal FTime_ As String _
     , ByVal InPrice_ As Decimal _
     , ByVal OutPrice_ As Decimal _
     , ByVal RemainedPrice_ As Decimal _
     , ByVal DocSerial_ As String _
     , ByVal PayerOrReceiverName_ As String _
     , ByVal PayerOrReceiverAdrs_ As String _
     , ByVal PayerOrReceiverPhoneNumber_ As String _
     , ByVal PayerOrReceiverMoreInfo_ As String _
     , ByVal RowDesc_ As String _
     , ByVal TR_BankAccountPOS_ID_ As Object _
     , ByVal POS_Bank_ As String _
     , ByVal POS_CardNo_ As String _
     , ByVal POS_AccountOwnerName_ As String _
     , ByVal TR_BankAccount_ID_ As Object _
     , ByVal DraftBank_ As String _
     , ByVal DraftBranch_ As String _
     , ByVal DraftNo_ As String _
     , ByVal DraftFDate_ As String _
     , ByVal DraftPersonName_ As String _
     , ByVal TR_ChequeRecD_ID_ As Object _
     , ByVal PayToBank_ As String _
     , ByVal PayToBranch_ As String _
     , ByVal PayToAccountNo_ As String _
     , ByVal PayToPersonName_ As String _
     , ByVal TR_ChequePayD_ID_ As Object _
     , ByVal BN_AccountBookPage_ID_ As Object _
     , ByVal UniqueIdentifierValue_ As String _
     ) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        Dim TDateInsert_, TTimeInsert_, ComputerNameInsert_ As String
        bl = False
        Try

            ' Optional references arrive as Object so they can be replaced with DBNull.Value. -1
            ' means "no reference" and is stored as NULL; any other value, including 0, is written
            ' unchanged.
            If TR_Coffer_ID_ = -1 Then
                TR_Coffer_ID_ = DBNull.Value
            End If
            If TR_BankAccountPOS_ID_ = -1 Then
                TR_BankAccountPOS_ID_ = DBNull.Value
            End If
            If TR_BankAccount_ID_ = -1 Then
                TR_BankAccount_ID_ = DBNull.Value
            End If
            If BN_Fix_AccountTransactionType2_ID_ = -1 Then
                BN_Fix_AccountTransactionType2_ID_ = DBNull.Value
            End If
            If TR_ChequeRecD_ID_ = -1 Then
                TR_ChequeRecD_ID_ = DBNull.Value
            End If

            If TR_ChequePayD_ID_ = -1 Then
                TR_ChequePayD_ID_ = DBNull.Value
            End If
            If BN_AccountBookPage_ID_ = -1 Then
                BN_AccountBookPage_ID_ = DBNull.Value
            End If
            ' Company and user come from the session globals rather than parameters, so each row
            ' is stamped with whoever is logged in at call time.
            Dim GN_Company_ID_, InsertedBy_ As Integer
            GN_Company_ID_ = CurrentCompanyInfo_.RowID
            InsertedBy_ = CurrentUserInfo_.RowID

            ' Audit stamps: the date from FarsiDate.strFarsiDate, the time from
            ' Common.MyFormatTime, and the client machine name.
            TDateInsert_ = FarsiDate.strFarsiDate
            TTimeInsert_ = Common.MyFormatTime()
            ComputerNameInsert_ = My.Computer.Name
            ' Fields_ and Values_ are parallel arrays paired by position. Adding a column means
            ' putting its name and its value at the same index in both; a shift stores values in
            ' the wrong columns without any error.
            Fields_ = {GN_Company_ID, BN_Account_ID, BN_Fix_AccountTransactionType_ID, BN_Fix_AccountTransactionType2_ID, TR_Coffer_ID _
            , FDate, FTime, InPrice, OutPrice, RemainedPrice, DocSerial _
            , PayerOrReceiverName, PayerOrReceiverAdrs _
            , PayerOrReceiverPhoneNumber, PayerOrReceiverMoreInfo _
            , TR_BankAccount_ID, DraftBank, DraftBranch, DraftNo, DraftFDate, DraftPersonName, TR_BankAccountPOS_ID, POS_Bank _
            , POS_CardNo, POS_AccountOwnerName, TR_ChequeRecD_ID, PayToBank, PayToBranch, PayToAccountNo, PayToPersonName _
            , TR_ChequePayD_ID, BN_AccountBookPage_ID _
            , RowDesc, InsertedBy _
            , FDateInsert, FTimeInsert, ComputerNameInsert, UniqueIdentifierValue}

            Values_ = {GN_Company_ID_, BN_Account_ID_, BN_Fix_AccountTransactionType_ID_, BN_Fix_AccountTransactionType2_ID_, TR_Coffer_ID_ _
                    , FDate_, FTime_, InPrice_, OutPrice_, RemainedPrice_, DocSerial_ _
                    , PayerOrReceiverName_, PayerOrReceiverAdrs_, PayerOrReceiverPhoneNumber_, PayerOrReceiverMoreInfo_ _
                    , TR_BankAccount_ID_, DraftBank_, DraftBranch_, DraftNo_, DraftFDate_, DraftPersonName_, TR_BankAccountPOS_ID_, POS_Bank_, POS_CardNo_ _
                    , POS_AccountOwnerName_, TR_ChequeRecD_ID_, PayToBank_, PayToBranch_, PayToAccountNo_, PayToPersonName_, TR_ChequePayD_ID_, BN_AccountBookPage_ID_, RowDesc_ _
                    , InsertedBy_, TDateInsert_, TTimeInsert_, ComputerNameInsert_, UniqueIdentifierValue_}


            ' The builder returns a new SqlCommand that replaces the one created at declaration.
            ' Connection, transaction and a 300-second timeout are attached to it afterwards.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()
            ' bl becomes True only after ExecuteNonQuery returns without throwing.
            bl = True
            '-----------------------
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Disposing the command does not close Connection_; that connection stays with the
            ' caller that supplied it.
            Cmd.Dispose()
        End Try

        Return bl
    End Function
    ''' <summary>
    ''' Sets one row's TR_ChequePayD_ID, or clears it when -1 is passed, inside the caller's
    ''' transaction. The audit columns and RowUpdateVersion are not touched.
    ''' </summary>
    Public Function Update_TR_ChequePayD_ID( _
     ByVal RowID_ As Long _
     , ByVal TR_ChequePayD_ID_ As Object _
     ) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        bl = False
        Try

            If TR_ChequePayD_ID_ = -1 Then
                TR_ChequePayD_ID_ = DBNull.Value
            End If

            Fields_ = {TR_ChequePayD_ID}
            Values_ = {TR_ChequePayD_ID_}
            ' The WHERE text refers to @RowID, so that parameter is added to the built command
            ' right afterwards.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_TR_ChequePayD_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_TR_ChequePayD_ID"
        Finally
            Cmd.Dispose()
        End Try
        Return bl
    End Function

    ''' <summary>
    ''' Writes one row's pay-to details plus the update audit columns, inside the caller's
    ''' transaction. A non-NULL PayToFDate_ takes the row out of Select_For_PayTo. TR_Coffer_ID_ is
    ''' a Long and is written as given; the -1 to NULL mapping applies only to TR_BankAccount_ID_
    ''' here.
    ''' </summary>
    Public Function Update_PayTo_INFO(ByVal RowID_ As Long, ByVal TR_Coffer_ID_ As Long _
                                      , ByVal TR_BankAccount_ID_ As Object _
                                      , ByVal PayToBank_ As String _
                                      , ByVal PayToBranch_ As String _
                                      , ByVal PayToAccountNo_ As String _
                                      , ByVal PayToPersonName_ As String _
                                      , ByVal PayToNo_ As String _
                                      , ByVal PayToFDate_ As String _
                                      , ByVal PayToWage1_ As Decimal _
                                      , ByVal PayToWage2_ As Decimal _
                                      , ByVal PayToBankAccountOrCoffer_ As PayToBankAccountOrCoffer _
                                      , ByVal PayToWage1Type_ As Object _
                                      , ByVal PayToWage2Type_ As Object) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        bl = False
        Try
            If TR_BankAccount_ID_ = -1 Then
                TR_BankAccount_ID_ = DBNull.Value
            End If
            ' For the wage types, 2 rather than -1 is the value stored as NULL; other values are
            ' written as given.
            If PayToWage1Type_ = 2 Then
                PayToWage1Type_ = DBNull.Value
            End If
            If PayToWage2Type_ = 2 Then
                PayToWage2Type_ = DBNull.Value
            End If
            Dim UpdatedBy_ As Integer
            Dim FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_ As String

            UpdatedBy_ = CurrentUserInfo_.RowID
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = Common.MyFormatTime()
            ' These two values are strings holding a marker prefix followed by SQL text, not plain
            ' data. Their effect depends on how the update builder handles that marker, so keep
            ' the prefix exactly as written.
            UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
            RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Fields_ = {TR_Coffer_ID, TR_BankAccount_ID, PayToBank, PayToBranch, PayToAccountNo, PayToPersonName _
                       , PayToNo, PayToFDate, PayToWage1, PayToWage2, PayToBankAccountOrCoffer, PayToWage1Type _
                       , PayToWage2Type, UpdatedBy, FDateUpdate _
                       , FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Values_ = {TR_Coffer_ID_, TR_BankAccount_ID_, PayToBank_, PayToBranch_, PayToAccountNo_, PayToPersonName_ _
                       , PayToNo_, PayToFDate_, PayToWage1_, PayToWage2_, PayToBankAccountOrCoffer_, PayToWage1Type_ _
                       , PayToWage2Type_, UpdatedBy_, FDateUpdate_ _
                       , FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_PayTo_INFO"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_PayTo_INFO"
        Finally
            Cmd.Dispose()
        End Try
        Return bl
    End Function
    ''' <summary>
    ''' Overwrites RemainedPrice of one row on the caller's connection and transaction.
    ''' Update_RemainedPrice_AfterDelete calls it once for each row it recomputes.
    ''' </summary>
    Public Function Update_RemainedPrice(ByVal RowID_ As Long, ByVal RemainedPrice_ As Decimal) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        bl = False
        Try
            Fields_ = {RemainedPrice}
            Values_ = {RemainedPrice_}
            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_RemainedPrice"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_RemainedPrice"
        Finally
            Cmd.Dispose()
        End Try
        Return bl
    End Function
    ''' <summary>
    ''' Rebuilds the running balances of account BN_Account_ID_ once row RowID_ is gone. It anchors
    ''' on the nearest earlier row, whose balance is unaffected, then rolls every later row forward
    ''' as previous balance plus InPrice minus OutPrice. If no earlier row exists, the nearest later
    ''' row restarts from zero. If no row exists on either side, nothing changes and True is
    ''' returned.
    ''' </summary>
    Public Function Update_RemainedPrice_AfterDelete(ByVal RowID_ As Long, ByVal BN_Account_ID_ As Long) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        bl = False
        Try
            Dim RowID_BeforeDeleted_ As Long
            ' Example: rows 10 (In 100, balance 100), 11 (Out 30, balance 70) and 12 (In 50,
            ' balance 120). Deleting row 11 anchors on row 10 with balance 100, and row 12 becomes
            ' 100 + 50 = 150.
            RowID_BeforeDeleted_ = Get_Before_RowID(RowID_, BN_Account_ID_)

            '------------------------------------------------------

            If RowID_BeforeDeleted_ = -1 Then
                ' With no earlier row, the next row becomes the first. Deleting row 10 from the
                ' example anchors on row 11, whose balance becomes 0 - 30 = -30; row 12 then
                ' becomes -30 + 50 = 20.
                RowID_BeforeDeleted_ = Get_After_RowID(RowID_, BN_Account_ID_)
                Dim _FirstInPrice, _FirstOutPrice, _FirstRemainedPrice As Decimal
                If RowID_BeforeDeleted_ = -1 Then
                    ' The jump to End_ treats an account with no rows on either side as success.
                    GoTo End_
                Else
                    Dim Dt_3 As DataTable
                    Dt_3 = Select_By_RowID(RowID_BeforeDeleted_)
                    If Dt_3.Rows.Count > 0 Then

                        _FirstInPrice = Validating.GetNumericValue(Dt_3.Rows(0)(InPrice), 0)
                        _FirstOutPrice = Validating.GetNumericValue(Dt_3.Rows(0)(OutPrice), 0)
                        _FirstRemainedPrice = _FirstInPrice - _FirstOutPrice
                        ' A failed write, or an anchor row that cannot be read, exits the Try
                        ' before End_, so the method returns False. Writes already issued stay in
                        ' the caller's transaction, which decides whether to commit or roll back.
                        If Update_RemainedPrice(RowID_BeforeDeleted_, _FirstRemainedPrice) = False Then
                            Exit Try
                        End If
                    Else
                        Exit Try
                    End If
                End If
            End If
            '-------------------------------------------------------------------------------
            Dim CurrentRemainedPrice_, tmp_RemainedPrice_ As Decimal
            ' The balance is re-read instead of reusing _FirstRemainedPrice, so both branches
            ' continue the same way. In the restart case this separate connection sees the value
            ' just written through Transaction_ only because Get_RemainedPrice reads under READ
            ' UNCOMMITTED.
            CurrentRemainedPrice_ = Get_RemainedPrice(RowID_BeforeDeleted_)
            '-----------------------------------------------------------------------------------------
            Dim Dt As DataTable
            ' Only rows strictly after the anchor are fetched. If RowID_ still existed it would be
            ' included and recomputed, so call this after Delete_.
            Dt = Select_For_UpdateRemainedPrice_AfterDelete(RowID_BeforeDeleted_, BN_Account_ID_)

            tmp_RemainedPrice_ = CurrentRemainedPrice_

            Dim i As Integer
            Dim CurrentRowID_ As Long
            Dim _InPrice, _OutPrice As Decimal

            For i = 0 To Dt.Rows.Count - 1
                CurrentRowID_ = Validating.GetNumericValue(Dt.Rows(i)(RowID), -1)
                _InPrice = Validating.GetNumericValue(Dt.Rows(i)(InPrice), 0)
                _OutPrice = Validating.GetNumericValue(Dt.Rows(i)(OutPrice), 0)
                ' Each row's balance depends on the one just computed, so the loop must follow
                ' ascending RowID. For example, a balance of 100 plus In 50 gives 150, and a
                ' following row with Out 20 gives 130.
                tmp_RemainedPrice_ = tmp_RemainedPrice_ + _InPrice - _OutPrice
                If Update_RemainedPrice(CurrentRowID_, tmp_RemainedPrice_) = False Then
                    Exit Try
                End If
            Next 'i
' End_ is reached by normal completion of the loop and by the GoTo used when the account has no
' neighbouring rows.
End_:
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_RemainedPrice_AfterDelete"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_RemainedPrice_AfterDelete"
        Finally
            Cmd.Dispose()
        End Try
        Return bl
    End Function
    ''' <summary>
    ''' Sets one row's BN_AccountTransaction_ID_PayToWage1, storing NULL when -1 is passed. It runs
    ''' in the caller's transaction and leaves the audit columns unchanged.
    ''' </summary>
    Public Function Update_BN_AccountTransaction_ID_PayToWage1( _
                                            ByVal RowID_ As Long _
                                            , ByVal BN_AccountTransaction_ID_PayToWage1_ As Object) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        bl = False
        Try

            If BN_AccountTransaction_ID_PayToWage1_ = -1 Then
                BN_AccountTransaction_ID_PayToWage1_ = DBNull.Value
            End If

            Fields_ = {BN_AccountTransaction_ID_PayToWage1}
            Values_ = {BN_AccountTransaction_ID_PayToWage1_}

            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_PayToWage1"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_PayToWage1"
        Finally
            Cmd.Dispose()
        End Try
        Return bl
    End Function
    ''' <summary>
    ''' Deletes one row by RowID inside the caller's transaction. Later rows' balances are not
    ''' adjusted here; Update_RemainedPrice_AfterDelete does that. It needs the account id, which
    ''' Get_BN_Account_ID can return only while the row still exists.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Cmd As New SqlCommand
        Dim bl As Boolean
        Dim Fields_() As Object
        Dim Values_() As Object
        bl = False
        Try
            Fields_ = {RowID}
            Values_ = {RowID_}
            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()
            bl = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            Cmd.Dispose()
        End Try

        Return bl
    End Function

    ''' <summary>
    ''' این تابع مقادیر فیلدها را براساس شماره شناسایی در دیتاتیبل برمیگرداند
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            Cn_.Open()
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)
    End Function


    ''' <summary>
    ''' این تابع اطلاعات تمام رکوردها را برمیگرداند
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal BN_Account_ID_ As Long _
    , ByVal SearchDocs_ As SearchDocs, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal Where_ As String) As DataTable
        Dim Myst As String, FilterIsActive As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            FilterIsActive = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    FilterIsActive = ""
                Case ERP_Common.Enums.IsActive.Yes
                    FilterIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    FilterIsActive = "and (A.IsActive=0)"
            End Select
            Myst = ""

            Myst &= "SELECT A.*" & vbNewLine
            Myst &= ",FATT.RowCode AS BN_Fix_AccountTransactionType_ID_C" & vbNewLine
            Myst &= ",FATT.Caption AS BN_Fix_AccountTransactionType_ID_N" & vbNewLine
            Myst &= ",0 AS RemainedPrice_Days" & vbNewLine
            Myst &= ",0 AS Coefficient" & vbNewLine
            Myst &= ",0 AS AllocatedLoan" & vbNewLine
            Myst &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            Myst &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
            Myst &= "FROM BN_AccountTransaction A " & vbNewLine
            ' LEFT JOINs keep a transaction even when its type or user row is missing; the joined
            ' names are then NULL.
            Myst &= "LEFT JOIN BN_Fix_AccountTransactionType FATT ON A.BN_Fix_AccountTransactionType_ID = FATT.RowID" & vbNewLine
            Myst &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            Myst &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            Myst &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Myst &= "AND (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Select Case SearchDocs_
                Case SearchDocs.No
                Case SearchDocs.Yes
                    Myst &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
            End Select
            Myst &= FilterIsActive & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            MystFull &= Where_ & vbNewLine
            MystFull &= "ORDER BY RowID ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        ' An empty DataTable comes back when the query failed before anything was filled.
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Balance stored on one row. It is 0 when the row is missing, the value is NULL or the query
    ''' fails, so a zero result needs Err_ to tell a real zero balance from an error.
    ''' </summary>
    Public Function Get_RemainedPrice(ByVal RowID_ As Long) As Decimal
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim RemainedPrice_ As Decimal = 0
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.RemainedPrice " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            RemainedPrice_ = Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RemainedPrice"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RemainedPrice"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return RemainedPrice_
    End Function

    ''' <summary>
    ''' Number of rows for an account on one exact FDate string. COUNT never returns NULL, so 0
    ''' means none and -1 appears only when the query fails.
    ''' </summary>
    Public Function Get_Count_Records_ForOneDay(ByVal BN_Account_ID_ As Long, ByVal FDate_ As String) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim Count_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT COUNT(A.RowID) " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Myst &= "AND (A.FDate = @FDate)" & vbNewLine
            Myst &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@FDate", FDate_)
            End With
            Count_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_Records_ForOneDay"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_Records_ForOneDay"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Count_
    End Function
    ''' <summary>
    ''' Lists transactions of the current company whose BN_Fix_AccountTransactionType_ID is 21 and
    ''' whose PayToFDate is still NULL. Each row carries the account number, the owner's person name
    ''' and the inserting user.
    ''' </summary>
    Public Function Select_For_PayTo(ByVal Where_ As String) As DataTable
        Dim Myst As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()

        Try
            Myst = ""

            Myst &= "SELECT A.RowID" & vbNewLine
            Myst &= ",BA.AccountNo" & vbNewLine
            Myst &= ",P.RowName AS GN_Person_ID_N" & vbNewLine
            Myst &= ",A.FDate" & vbNewLine
            Myst &= ",A.FTime" & vbNewLine
            Myst &= ",A.OutPrice" & vbNewLine
            Myst &= ",A.PayToBank" & vbNewLine
            Myst &= ",A.PayToBranch" & vbNewLine
            Myst &= ",A.PayToAccountNo" & vbNewLine
            Myst &= ",A.PayToPersonName" & vbNewLine
            Myst &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            Myst &= "FROM BN_AccountTransaction A " & vbNewLine

            Myst &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            ' One owner per account is picked with TOP 1, which keeps a single output row per
            ' transaction instead of one per owner. The subquery has no ORDER BY, so with several
            ' owners the query does not fix whose name appears.
            Myst &= "LEFT JOIN BN_AccountOwner BAO ON BAO.RowID = (SELECT TOP 1 BAOW.RowID FROM BN_AccountOwner BAOW WHERE (BAOW.BN_Account_ID = BA.RowID) )" & vbNewLine
            Myst &= "LEFT JOIN BN_Customer C ON BAO.BN_Customer_ID = C.RowID" & vbNewLine
            Myst &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbNewLine
            Myst &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine

            Myst &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Myst &= "AND (A.BN_Fix_AccountTransactionType_ID = 21)" & vbNewLine
            Myst &= "AND (A.PayToFDate IS NULL)" & vbNewLine
            Myst &= "" & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            ' Where_ follows WHERE (1=1) as raw text and can reference only columns in Q's select
            ' list, such as AccountNo or PayToBank.
            MystFull &= Where_ & vbNewLine
            MystFull &= "ORDER BY RowID ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_For_PayTo"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_For_PayTo"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns an empty string when the row is missing, PayToFDate is NULL or the query fails. A
    ''' non-empty result means the row no longer qualifies for Select_For_PayTo.
    ''' </summary>
    Public Function Get_PayToFDate(ByVal RowID_ As Long) As String
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As String = ""
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.PayToFDate " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetStringValue(Cmd.ExecuteScalar, "")
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_PayToFDate"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_PayToFDate"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Account of one row; -1 when the row is missing or the query fails.
    ''' </summary>
    Public Function Get_BN_Account_ID(ByVal RowID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.BN_Account_ID " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Account_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Account_ID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Account number reached through the row's account. The LEFT JOIN turns a missing account into
    ''' NULL and so into an empty string, the same result as a missing row.
    ''' </summary>
    Public Function Get_AccountNo(ByVal RowID_ As Long) As String
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As String = ""
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT BA.AccountNo " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetStringValue(Cmd.ExecuteScalar, "")
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_AccountNo"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_AccountNo"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Account type id through the linked account. -1 covers a missing row, a missing account and a
    ''' NULL type alike.
    ''' </summary>
    Public Function Get_BN_Fix_AccountType1_ID(ByVal RowID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT BA.BN_Fix_AccountType1_ID " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_ID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Caption of the account's type, reached through two LEFT JOINs; any missing link gives an
    ''' empty string.
    ''' </summary>
    Public Function Get_BN_Fix_AccountType1_Caption(ByVal RowID_ As Long) As String
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As String = ""
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT FAT1.Caption " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            Myst &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetStringValue(Cmd.ExecuteScalar, "")
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_Caption"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_Caption"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Transaction type of one row, read as Integer; -1 when not found.
    ''' </summary>
    Public Function Get_BN_Fix_AccountTransactionType_ID(ByVal RowID_ As Long) As Integer
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Integer = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.BN_Fix_AccountTransactionType_ID " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountTransactionType_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountTransactionType_ID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Cheque-pay detail id of a row. It is -1 when missing or NULL, the same value Insert_ and
    ''' Update_TR_ChequePayD_ID turn into NULL, so the result can be passed straight back.
    ''' </summary>
    Public Function Get_TR_ChequePayD_ID(ByVal RowID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.TR_ChequePayD_ID " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_TR_ChequePayD_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_TR_ChequePayD_ID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' -1 when NULL or missing, which is the value Update_BN_AccountTransaction_ID_PayToWage1
    ''' accepts to clear the column.
    ''' </summary>
    Public Function Get_BN_AccountTransaction_ID_PayToWage1(ByVal RowID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.BN_AccountTransaction_ID_PayToWage1 " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountTransaction_ID_PayToWage1"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountTransaction_ID_PayToWage1"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function
    ''' <summary>
    ''' Account book page id; -1 when NULL or missing, matching the -1 that Insert_ maps to NULL.
    ''' </summary>
    Public Function Get_BN_AccountBookPage_ID(ByVal RowID_ As Long) As Long
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Dim Myst As String = ""
        Dim ResultValue_ As Long = -1
        Try
            Myst = ""

            Myst &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Myst &= "SELECT A.BN_AccountBookPage_ID " & vbNewLine
            Myst &= "FROM BN_AccountTransaction A" & vbNewLine
            Myst &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Myst &= "" & vbNewLine

            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Myst
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultValue_ = Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountBookPage_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountBookPage_ID"
        Finally
            Cmd = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ResultValue_
    End Function

    ''' <summary>
    ''' Company-wide transaction list across all accounts, sorted by RowID. Optional filters cover
    ''' the date range, the inserting user and the transaction type, and each row carries the type
    ''' code, type caption and user names.
    ''' </summary>
    Public Function DaftarRozname( _
       ByVal IsActive_ As ERP_Common.Enums.IsActive _
     , ByVal SearchDocs_ As SearchDocs _
     , ByVal FDate_1_ As String _
     , ByVal FDate_2_ As String _
     , ByVal IsFilterInsertedBy_ As Boolean _
     , ByVal InsertedBy_ As Long _
     , ByVal IsFilterBN_Fix_AccountTransactionType_ID_ As Boolean _
     , ByVal BN_Fix_AccountTransactionType_ID_ As Integer _
     , ByVal Where_ As String _
     ) As DataTable
        Dim Myst As String, FilterIsActive As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            FilterIsActive = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    FilterIsActive = ""
                Case ERP_Common.Enums.IsActive.Yes
                    FilterIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    FilterIsActive = "and (A.IsActive=0)"
            End Select
            Myst = ""

            Myst &= "SELECT A.*" & vbNewLine
            Myst &= ",FATT.RowCode AS BN_Fix_AccountTransactionType_ID_C" & vbNewLine
            Myst &= ",FATT.Caption AS BN_Fix_AccountTransactionType_ID_N" & vbNewLine

            Myst &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            Myst &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

            Myst &= "FROM BN_AccountTransaction A " & vbNewLine
            Myst &= "LEFT JOIN BN_Fix_AccountTransactionType FATT ON A.BN_Fix_AccountTransactionType_ID = FATT.RowID" & vbNewLine

            Myst &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            Myst &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

            Myst &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine

            Select Case SearchDocs_
                Case SearchDocs.No
                Case SearchDocs.Yes
                    Myst &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
            End Select
            ' The flags decide only whether the clause text is added. The matching parameters are
            ' always supplied, so InsertedBy_ and the type id have no effect when their flag is
            ' False.
            If IsFilterInsertedBy_ = True Then
                Myst &= "AND (A.InsertedBy = @InsertedBy)" & vbNewLine
            End If
            If IsFilterBN_Fix_AccountTransactionType_ID_ = True Then
                Myst &= "AND (A.BN_Fix_AccountTransactionType_ID = @BN_Fix_AccountTransactionType_ID)" & vbNewLine
            End If

            Myst &= FilterIsActive & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            MystFull &= Where_ & vbNewLine
            MystFull &= "ORDER BY RowID ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@InsertedBy", InsertedBy_)
                .Parameters.AddWithValue("@BN_Fix_AccountTransactionType_ID", BN_Fix_AccountTransactionType_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "DaftarRozname"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "DaftarRozname"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' One summary row per transaction type and PayToBankAccountOrCoffer value, with summed InPrice
    ''' and OutPrice and a row count. It covers the current company, with optional date, user and
    ''' IsActive filters, and is ordered by type code.
    ''' </summary>
    Public Function DailySummurize( _
        ByVal IsActive_ As ERP_Common.Enums.IsActive _
      , ByVal SearchDocs_ As SearchDocs _
      , ByVal FDate_1_ As String _
      , ByVal FDate_2_ As String _
      , ByVal IsFilterInsertedBy_ As Boolean _
      , ByVal InsertedBy_ As Long _
      , ByVal Where_ As String) As DataTable
        Dim Myst As String, FilterIsActive As String
        Dim Ds As DataSet = New DataSet()
        Dim Da As SqlDataAdapter = New SqlDataAdapter()
        Dim Cn_ As SqlConnection = New SqlConnection(CnString)
        Dim Cmd As SqlCommand = New SqlCommand()
        Try
            FilterIsActive = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    FilterIsActive = ""
                Case ERP_Common.Enums.IsActive.Yes
                    FilterIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    FilterIsActive = "and (A.IsActive=0)"
            End Select
            Myst = ""

            Myst &= "SELECT V2.BN_Fix_AccountTransactionType_ID" & vbNewLine
            Myst &= ",V2.BN_Fix_AccountTransactionType_ID_C" & vbNewLine
            ' The caption gets a suffix chosen by PayToBankAccountOrCoffer. Values 0 and 1 each
            ' map to a fixed label; any other value, including NULL, gives NULL. ISNULL turns that
            ' into an empty string, leaving the caption with a trailing space.
            Myst &= ",V2.Caption + ' ' + ISNULL(V2.PayToBankAccountOrCoffer_N,'') AS BN_Fix_AccountTransactionType_ID_N" & vbNewLine
            Myst &= ",V2.CountRecords" & vbNewLine
            Myst &= ",V2.InPrice" & vbNewLine
            Myst &= ",V2.OutPrice" & vbNewLine
            Myst &= "FROM" & vbNewLine
            Myst &= "(SELECT V.*" & vbNewLine
            Myst &= ",CASE   " & vbNewLine
            Myst &= "WHEN V.PayToBankAccountOrCoffer = 0 THEN N'- انتقال از صندوق'" & vbNewLine
            Myst &= "WHEN V.PayToBankAccountOrCoffer = 1 THEN N'- انتقال از حساب بانکی'" & vbNewLine
            Myst &= "END AS PayToBankAccountOrCoffer_N" & vbNewLine
            Myst &= "FROM" & vbNewLine
            Myst &= "(SELECT " & vbNewLine
            Myst &= "A.BN_Fix_AccountTransactionType_ID" & vbNewLine
            Myst &= ",FATT.RowCode AS BN_Fix_AccountTransactionType_ID_C" & vbNewLine
            Myst &= ",FATT.Caption" & vbNewLine
            Myst &= ",A.PayToBankAccountOrCoffer" & vbNewLine

            Myst &= ",SUM(A.InPrice) AS InPrice" & vbNewLine
            Myst &= ",SUM(A.OutPrice) AS OutPrice" & vbNewLine
            Myst &= ",COUNT(*) AS CountRecords" & vbNewLine

            Myst &= "FROM BN_AccountTransaction A " & vbNewLine
            ' The INNER JOIN drops transactions whose type id has no match in
            ' BN_Fix_AccountTransactionType, so their amounts are absent from the totals.
            Myst &= "INNER JOIN BN_Fix_AccountTransactionType FATT ON A.BN_Fix_AccountTransactionType_ID =FATT.RowID" & vbNewLine

            Myst &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine

            Select Case SearchDocs_
                Case SearchDocs.No
                Case SearchDocs.Yes
                    Myst &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
            End Select

            If IsFilterInsertedBy_ = True Then
                Myst &= "AND (A.InsertedBy = @InsertedBy)" & vbNewLine
            End If

            Myst &= FilterIsActive & vbNewLine

            ' Because PayToBankAccountOrCoffer is in the GROUP BY, one type can split into several
            ' rows. Three rows of one type with values 0, 0 and 1 give two rows, with counts 2 and
            ' 1.
            Myst &= "GROUP BY A.BN_Fix_AccountTransactionType_ID, FATT.Caption,A.PayToBankAccountOrCoffer, FATT.RowCode" & vbNewLine
            Myst &= ")V" & vbNewLine
            Myst &= ")V2" & vbNewLine
            Myst &= "" & vbNewLine

            Dim MystFull As String = ""
            MystFull &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            MystFull &= "SELECT * FROM " & vbNewLine
            MystFull &= "(" & Myst & ")Q" & vbNewLine
            MystFull &= "WHERE (1=1) " & vbNewLine
            MystFull &= Where_ & vbNewLine
            ' Ordering uses the type code rather than RowID, since the grouped result has no RowID
            ' column.
            MystFull &= "ORDER BY BN_Fix_AccountTransactionType_ID_C ASC" & vbNewLine
            MystFull &= "" & vbNewLine
            Cn_.Open()
            With Cmd
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = MystFull
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@InsertedBy", InsertedBy_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "DailySummurize"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "DailySummurize"
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Sums, over the account's rows in FDate_1..FDate_2 taken in RowID order, each row's balance
    ''' multiplied by the days it stood and divided by a coefficient from
    ''' BN_AccountBalanceCoefficient. Inactive rows are included. Any exception stops the loop,
    ''' records the error in Err_ and returns the amount summed so far.
    ''' </summary>
    Public Function Get_AllocatedLoan(ByVal BN_Account_ID_ As Long _
          , ByVal FDate_1_ As String _
          , ByVal FDate_2_ As String) As Decimal
        Dim AllocatedLoan_ As Decimal = 0
        Try

            Dim i, Cnt_ As Integer
            '----------------------------------
            Dim Dt As DataTable
            Cnt_ = -1
            Dt = Select_For_Calc_Loan(ERP_Common.Enums.IsActive.All, BN_Account_ID_, SearchDocs.Yes, FDate_1_, FDate_2_, "")


            '-------------------- Calc_Interest_Loan
            Dim Interest_Loan_ As Decimal
            Dim CFDate_2_, CFDate_1_ As String
            Dim CDate_2_, CDate_1_ As Date
            Dim _Days As Integer


            '----------------------------------
            Cnt_ = Dt.Rows.Count - 1

            ' A row's balance lasts from its FDate until the next row's FDate. The last row's
            ' period runs to FDate_Server rather than to FDate_2.
            For i = 0 To Cnt_

                CFDate_1_ = Validating.GetStringValue(Dt.Rows(i)(FDate), "")
                CFDate_2_ = FDate_Server
                If Cnt_ >= (i + 1) Then
                    CFDate_2_ = Validating.GetStringValue(Dt.Rows(i + 1)(FDate), "")
                End If

                CDate_1_ = FarsiDate.En_Date(CFDate_1_)
                CDate_2_ = FarsiDate.En_Date(CFDate_2_)

                _Days = 0
                ' DateDiff counts whole days, so two rows on the same date give 0. A later RowID
                ' with an earlier FDate gives a negative count, which makes the product
                ' non-positive for a positive balance.
                _Days = DateDiff(DateInterval.Day, CDate_1_, CDate_2_)

                '--------------------------------- 
                Dim Coefficient_ As Integer
                Dim Day_ As Integer
                Dim Interest_Loan_OneDay_ As Decimal
                Dim RemainedLoan_, RemainedLoanForCal_, tmp_Remained_ As Decimal
                '--------------------------------- 
                Interest_Loan_OneDay_ = 0
                RemainedLoan_ = Validating.GetNumericValue(Dt.Rows(i)(RemainedPrice), 0)
                '---------------- Day_Value
                Day_ = _Days
                ' Days are capped at 180 and the balance at 120000000, but only for the product. A
                ' balance of 150000000 held for 200 days gives 120000000 × 180 = 21600000000
                ' before division.
                If Day_ > 180 Then
                    Day_ = 180
                End If
                '--------------------- Remained Loan For Calc
                RemainedLoanForCal_ = RemainedLoan_
                If RemainedLoanForCal_ > 120000000 Then
                    RemainedLoanForCal_ = 120000000
                End If
                '------------------ tmp_Remained_
                tmp_Remained_ = RemainedLoanForCal_ * Day_
                '------------------------- Calc Coefficient
                Dim oBN_AccountBalanceCoefficient As New BN_AccountBalanceCoefficient
                ' The coefficient is looked up with the uncapped balance and day count, not the
                ' capped values used in the product.
                Coefficient_ = oBN_AccountBalanceCoefficient.Get_Coefficient(RemainedLoan_, _Days)
                '------------------------- 
                If tmp_Remained_ > 0 Then
                    Interest_Loan_OneDay_ = tmp_Remained_ / Coefficient_
                End If
                '-------------------------------
                Interest_Loan_ = Interest_Loan_OneDay_
                AllocatedLoan_ += Interest_Loan_
            Next 'i
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_AllocatedLoan"
        End Try
        Return AllocatedLoan_
    End Function


    ''' <summary>
    ''' Plain value groups that mirror column sets of the table; nothing in this class fills or
    ''' reads them.
    ''' </summary>
    Public Structure PayTo_INFO
        Dim PayToBank As String
        Dim PayToBranch As String
        Dim PayToAccountNo As String
        Dim PayToPersonName As String
    End Structure
    ''' <summary>
    ''' TR_BankAccount_ID is a Long here, whereas Insert_ takes it as Object and maps -1 to NULL.
    ''' </summary>
    Public Structure Draft_INFO
        Dim TR_BankAccount_ID As Long
        Dim DraftBank As String
        Dim DraftBranch As String
        Dim DraftNo As String
        Dim DraftFDate As String
        Dim DraftPersonName As String
    End Structure
    ''' <summary>
    ''' FDate2 and the cheque book ids have no matching column constants in this class.
    ''' </summary>
    Public Structure ChequePay_INFO
        Dim TR_BankAccount_ID As Long
        Dim TR_ChequeBook_ID As Long
        Dim TR_ChequeBookPage_ID As Long
        Dim FDate2 As String
    End Structure
    ''' <summary>
    ''' Mirrors the POS columns that Insert_ writes, with TR_BankAccountPOS_ID as a Long.
    ''' </summary>
    Public Structure POS_INFO
        Dim TR_BankAccountPOS_ID As Long
        Dim POS_Bank As String
        Dim POS_CardNo As String
        Dim POS_AccountOwnerName As String
    End Structure

    ''' <summary>
    ''' Clears Err_ first, so callers that read it afterwards see no leftover error from an earlier
    ''' call. RowID_ is not consulted and bl is set to True. MsgErr runs only when bl is False and
    ''' IsShowErrMsg_ is True.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim bl As Boolean = False
        Err_.ClearErr()
        '--------------------------------------------------------------------------

        bl = True
        '--------------------------------------------------------------------------
        If bl = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        Return bl
    End Function
    ''' <summary>
    ''' Same shape as CanEdit: it clears Err_, returns True for any RowID_, and shows Err_ through
    ''' MsgErr only when bl is False and IsShowErrMsg_ is True.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim bl As Boolean = False
        Err_.ClearErr()
        '--------------------------------------------------------------------------
        bl = True

        '--------------------------------------------------------------------------
        If bl = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        Return bl
    End Function
End Class
End Namespace
