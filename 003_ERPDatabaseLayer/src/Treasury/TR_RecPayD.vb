' Stores and reads TR_RecPayD rows, each of which ties a header (TR_RecPayH_ID) to one record in
' another treasury table, chosen by the pair TR_Fix_RecPayDType_ID and RecordRowID. Insert_ and
' Delete_ run on the connection and transaction held in the instance fields. The select and lookup
' methods ignore those fields: each opens its own connection from PublicVariables.CnString, sets
' READ UNCOMMITTED and closes the connection in Finally. Every method catches its exceptions,
' writes the message, number and routine name into PublicVariables.Err_, and returns a default
' value (False, an empty DataTable, -1 or 0), so callers must test the result before relying on
' it.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Treasury
''' <summary>
''' Instances are cheap. A caller that writes sets Connection and Transaction first; a caller that
''' only reads can use the parameterless constructor.
''' </summary>
Public Class TR_RecPayD
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_RecPayD."
    Public Const TableName_ As String = "TR_RecPayD"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const TR_Fix_RecPayDType_ID As String = "TR_Fix_RecPayDType_ID"
    Public Const RecordRowID As String = "RecordRowID"
    Public Const RowDesc As String = "RowDesc"


    ''' <summary>
    ''' Audit columns. Insert_ fills only InsertedBy, FDateInsert and FTimeInsert; none of the
    ''' methods shown here write the update columns, RowUpdateVersion or InsertServerDateTime.
    ''' </summary>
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

    ''' <summary>
    ''' Used only by Insert_ and Delete_. Because the read methods use a separate connection, they
    ''' can see this transaction's rows only as uncommitted data, through their READ UNCOMMITTED
    ''' setting.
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
    ''' Takes the transaction and connection that Insert_ and Delete_ will run on. For a local
    ''' transaction, the transaction must belong to this connection, or ExecuteNonQuery rejects the
    ''' command.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. Insert_ and Delete_ then fail inside their
    ''' Try, record the error in Err_ and return False, until Connection is set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts one detail row under header TR_RecPayH_ID_, pointing at RecordRowID_ in the table
    ''' implied by the type code. Company, user, date and time are taken from the current session
    ''' rather than from parameters. Returns True only when the database reports at least one
    ''' affected row.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_RecPayDType_ID_ As Enums.TR_Fix_RecPayDType, ByVal TR_RecPayH_ID_ As Long, ByVal RecordRowID_ As Long, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        '_______________________________________________________
        Dim Result As Boolean = False
        '_______________________________________________________
        Dim CurrentDate As String
        Dim CurrentTime As String
        '-------------------------
        Dim Count_Of_Inserted_Records As Integer
        '_______________________________________________________
        '_______________________________________________________
        Dim sqlcmd As New SqlCommand
        Try

            ' CInt narrows the session RowIDs. A value outside the Integer range throws, which
            ' lands in the general Catch, and the insert is not attempted.
            Dim CompanyID As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim UserID As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            ' Date and time are stored as formatted strings from the helper library (a
            ' Farsi-calendar date and a formatted time), not as SQL date values.
            CurrentDate = WelmeviaLibrary.FarsiDate.strFarsiDate
            CurrentTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            '_______________________________________________________
            Dim FieldNames() As Object = {GN_Company_ID, TR_Fix_RecPayDType_ID, RecordRowID, TR_RecPayH_ID, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            ' Must stay index-aligned with FieldNames. Position 1 (TR_Fix_RecPayDType_ID_) maps to
            ' column TR_Fix_RecPayDType_ID, position 3 (TR_RecPayH_ID_) maps to TR_RecPayH_ID, and
            ' so on. Reordering one array without the other writes values into the wrong columns.
            Dim FieldValues() As Object = {CompanyID, TR_Fix_RecPayDType_ID_, RecordRowID_, TR_RecPayH_ID_, RowDesc_, UniqueIdentifierValue_, UserID, CurrentDate, CurrentTime}
            '_______________________________________________________
            sqlcmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldNames, FieldValues)
            '_______________________________________________________
            With sqlcmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Runs inside Transaction_, so the new row is committed or rolled back together
                ' with the caller's other work on that transaction.
                Count_Of_Inserted_Records = sqlcmd.ExecuteNonQuery()

                ' A row count of 1 gives True. A count of 0, for example when a trigger suppresses
                ' the insert, leaves Result False without setting Err_.
                If Count_Of_Inserted_Records > 0 Then
                    Result = True
                End If
            End With
        Catch ex As SqlException
            ' For SQL errors, ErrNumber combines the VB Err.Number and the SqlException ErrorCode,
            ' separated by "/".
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Insert_"
            End With
        Finally
            ' Disposes whichever command is current: the one from the builder, or the empty
            ' initial command if the builder threw.
            sqlcmd.Dispose()

        End Try
        Return Result
        '_______________________________________________________
    End Function

    ''' <summary>
    ''' Deletes the single row with RowID_ inside the caller's transaction. Returns True when at
    ''' least one row was removed. A RowID that does not exist gives False with no error recorded,
    ''' so a False here does not by itself mean that Err_ was set.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        '_______________________________________________________
        Dim Result As Boolean = False
        '_______________________________________________________
        Dim Count_Of_Deleted_Records As Integer
        '_______________________________________________________
        Dim sqlcmd As New SqlCommand
        Try

            ' The builder receives name and value arrays, as in Insert_. With only RowID in them,
            ' the delete is keyed on RowID alone, not on company or header.
            Dim FieldNames() As Object = {RowID}
            Dim FieldValues() As Object = {RowID_}

            '_______________________________________________________
            sqlcmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldNames, FieldValues)
            '_______________________________________________________
            With sqlcmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Enlists in Transaction_ like Insert_, so the caller's commit or rollback decides
                ' whether the delete stands.
                Count_Of_Deleted_Records = sqlcmd.ExecuteNonQuery()

                '_________________________________________________
                If Count_Of_Deleted_Records > 0 Then
                    Result = True
                End If
            End With
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Delete_"
            End With
        Finally
            sqlcmd.Dispose()

        End Try
        Return Result
        '_______________________________________________________
    End Function

    ''' <summary>
    ''' Returns every column of one TR_RecPayD row by RowID, using a fresh connection. The result is
    ''' an empty DataTable when no table was filled (for example after an exception), or a table
    ''' with zero rows when the RowID is absent.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        '_______________________________________________________
        Dim DS As New DataSet
        '_______________________________________________________
        Dim Da As New SqlDataAdapter
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim sqlcmd As New SqlCommand
        Try
            Connection.Open()
            ' The filter text names the parameter "@RowID". The value is bound to that same name
            ' just below, so the two must stay in step.
            sqlcmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With sqlcmd
                .Connection = Connection
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Da.SelectCommand = sqlcmd
            Da.Fill(DS)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_By_RowID"
            End With
        Finally
            sqlcmd.Dispose()
            Da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
        ' Falling back to an empty DataTable means callers never receive Nothing and can test
        ' Rows.Count directly.
        If DS.Tables.Count = 0 Then Return New DataTable()
        Return DS.Tables(0)
        '_______________________________________________________
    End Function

    ''' <summary>
    ''' Lists the detail rows of one header. Each row gets ItemDesc (a readable label built from the
    ''' linked record) and ItemTot (that record's Tot). Where_ is extra SQL, appended after WHERE
    ''' (1=1); it can filter on any column of the derived table, including ItemDesc and ItemTot.
    ''' </summary>
    Public Function Select_All(ByVal TR_RecPayH_ID_ As Long, ByVal Where_ As String) As DataTable
        '_______________________________________________________
        Dim DS As New DataSet
        '_______________________________________________________
        Dim Da As New SqlDataAdapter
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim sqlcmd As New SqlCommand
        Try
            Dim Query As String = ""
            ' A.* keeps every TR_RecPayD column, so the grid sees RowID, RecordRowID and the type
            ' code next to the computed columns.
            Query &= "SELECT A.*" & vbNewLine
            Query &= ",FRPDT.RowName AS TR_Fix_RecPayDType_ID_N" & vbNewLine
            ' The CASE chooses one alias set per type code. Codes 1, 6, 23, 26 and 27 read
            ' received-cheque tables; 2, 5, 21 and 24 read the Safte tables; 3 and 22 read
            ' TR_Cash; 4, 20 and 25 read paid cheques through the cheque book to a bank account;
            ' 28 and 29 read bank transactions; 30 and 31 read transfer tables. Any other code
            ' gets a NULL ItemDesc, since there is no ELSE.
            Query &= ",CASE " & vbNewLine
            ' With + concatenation, a NULL part such as an empty BankName or ShobeName makes the
            ' whole ItemDesc NULL, under SQL Server's default CONCAT_NULL_YIELDS_NULL setting.
            ' Serial is concatenated here without CAST, unlike the numeric Serial and DocNo
            ' columns in the other branches.
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 1 THEN FCT_1.RowName + N' ' + N'شماره ' + CRH_1.Serial  + N' ' + CRH_1.BankName + N' ' + CRH_1.ShobeName  " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 2 THEN FST_2.RowName + N' ' + N'شماره ' + CAST(SH_2.Serial AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 3 THEN FCT_3.RowName + N' ' + N'شماره ' + CAST(C_3.DocNo AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 4 THEN FCT_4.RowName + N' ' + N'شماره ' + CAST(CBP_4.Serial AS NVARCHAR(100)) + N' ' + BA_4.RowName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 5 THEN FST_5.RowName + N' ' + N'شماره ' + CAST(SH_5.Serial AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 6 THEN FCT_6.RowName + N' ' + N'شماره ' + CRH_6.Serial  + N' ' + CRH_6.BankName + N' ' + CRH_6.ShobeName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 20 THEN  FCT_20.RowName + N' ' + N'شماره ' + CAST(CBP_20.Serial AS NVARCHAR(100)) + N' ' + BA_20.RowName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 21 THEN  FST_21.RowName + N' ' + N'شماره ' + CAST(SH_21.Serial AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 22 THEN  FCT_22.RowName + N' ' + N'شماره ' + CAST(C_22.DocNo AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 23 THEN  FCT_23.RowName + N' ' + N'شماره ' + CRH_23.Serial  + N' ' + CRH_23.BankName + N' ' + CRH_23.ShobeName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 24 THEN  FST_24.RowName + N' ' + N'شماره ' + CAST(SH_24.Serial AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 25 THEN  FCT_25.RowName + N' ' + N'شماره ' + CAST(CBP_25.Serial AS NVARCHAR(100)) + N' ' + BA_25.RowName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 26 THEN  FCT_26.RowName + N' ' + N'شماره ' + CRH_26.Serial  + N' ' + CRH_26.BankName + N' ' + CRH_26.ShobeName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 27 THEN  FCT_27.RowName + N' ' + N'شماره ' + CRH_27.Serial  + N' ' + CRH_27.BankName + N' ' + CRH_27.ShobeName " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 28 THEN  BTT_28.RowName + N' ' + N'شماره ' + CAST(BT_28.DocNo AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 29 THEN  BTT_29.RowName + N' ' + N'شماره ' + CAST(BT_29.DocNo AS NVARCHAR(100)) " & vbNewLine
            ' Codes 30 and 31 have no type-name table, so a fixed N'' literal label stands in for
            ' RowName before the document number.
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 30 THEN  N'برگه انتقال' + N' ' + N'شماره ' + CAST(BTB_30.DocNo AS NVARCHAR(100)) " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 31 THEN  N'برگه انتقال' + N' ' + N'شماره ' + CAST(CTC_31.DocNo AS NVARCHAR(100)) " & vbNewLine
            Query &= "END AS ItemDesc" & vbNewLine
            ' ItemTot follows the same code-to-alias mapping as ItemDesc. For example, a row with
            ' code 3 and RecordRowID 57 takes C_3.Tot from TR_Cash row 57.
            Query &= ",CASE " & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 1 THEN CRH_1.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 2 THEN SH_2.Tot" & vbTab & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 3 THEN C_3.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 4 THEN CPD_4.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 5 THEN SH_5.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 6 THEN CRH_6.Tot" & vbNewLine

            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 20 THEN CPD_20.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 21 THEN SH_21.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 22 THEN C_22.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 23 THEN CRH_23.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 24 THEN SH_24.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 25 THEN CPD_25.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 26 THEN CRH_26.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 27 THEN CRH_27.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 28 THEN BT_28.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 29 THEN BT_29.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 30 THEN BTB_30.Tot" & vbNewLine
            Query &= vbTab & "WHEN A.TR_Fix_RecPayDType_ID = 31 THEN CTC_31.Tot" & vbNewLine
            Query &= "END AS ItemTot" & vbNewLine
            Query &= vbNewLine
            ' Every join is a LEFT JOIN, so a detail row is never dropped when its linked record
            ' is missing; its ItemDesc and ItemTot just come out NULL.
            Query &= "FROM TR_RecPayD A" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_RecPayDType FRPDT ON A.TR_Fix_RecPayDType_ID = FRPDT.RowID" & vbNewLine
            ' Each source join also tests the type code, so at most one family of aliases is
            ' filled per row. A code-20 row with RecordRowID 9 joins TR_ChequePayD row 9 as
            ' CPD_20, while CPD_4 and CPD_25 stay NULL even though they point at the same table.
            ' Without the code test, the same RecordRowID would match several tables at once.
            Query &= "LEFT JOIN TR_ChequePayD CPD_20 ON A.RecordRowID = CPD_20.RowID AND A.TR_Fix_RecPayDType_ID = 20" & vbNewLine
            Query &= "LEFT JOIN TR_ChequePayH CPH_20 ON CPD_20.TR_ChequePayH_ID = CPH_20.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBookPage CBP_20 ON CPH_20.TR_ChequeBookPage_ID = CBP_20.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBook CB_20 ON CBP_20.TR_ChequeBook_ID = CB_20.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankAccount BA_20 ON CB_20.TR_BankAccount_ID = BA_20.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_20 ON CPD_20.TR_Fix_ChequeType_ID = FCT_20.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_SafteD SD_21 ON A.RecordRowID = SD_21.RowID AND A.TR_Fix_RecPayDType_ID = 21" & vbNewLine
            Query &= "LEFT JOIN TR_SafteH SH_21 ON SD_21.TR_SafteH_ID = SH_21.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_SafteType FST_21 ON SH_21.TR_Fix_SafteType_ID = FST_21.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Cash C_22 ON A.RecordRowID = C_22.RowID AND A.TR_Fix_RecPayDType_ID = 22" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_CashType FCT_22 ON C_22.TR_Fix_CashType_ID = FCT_22.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecD CRD_23 ON A.RecordRowID = CRD_23.RowID AND A.TR_Fix_RecPayDType_ID = 23" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecH CRH_23 ON CRD_23.TR_ChequeRecH_ID = CRH_23.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_23 ON CRD_23.TR_Fix_ChequeType_ID = FCT_23.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_SafteD SD_24 ON A.RecordRowID = SD_24.RowID AND A.TR_Fix_RecPayDType_ID = 24" & vbNewLine
            Query &= "LEFT JOIN TR_SafteH SH_24 ON SD_24.TR_SafteH_ID = SH_24.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_SafteType FST_24 ON SH_24.TR_Fix_SafteType_ID = FST_24.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequePayD CPD_25 ON A.RecordRowID = CPD_25.RowID AND A.TR_Fix_RecPayDType_ID = 25" & vbNewLine
            Query &= "LEFT JOIN TR_ChequePayH CPH_25 ON CPD_25.TR_ChequePayH_ID = CPH_25.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBookPage CBP_25 ON CPH_25.TR_ChequeBookPage_ID = CBP_25.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBook CB_25 ON CBP_25.TR_ChequeBook_ID = CB_25.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankAccount BA_25 ON CB_25.TR_BankAccount_ID = BA_25.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_25 ON CPD_25.TR_Fix_ChequeType_ID = FCT_25.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecD CRD_26 ON A.RecordRowID = CRD_26.RowID AND A.TR_Fix_RecPayDType_ID = 26" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecH CRH_26 ON CRD_26.TR_ChequeRecH_ID = CRH_26.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_26 ON CRD_26.TR_Fix_ChequeType_ID = FCT_26.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecD CRD_27 ON A.RecordRowID = CRD_27.RowID AND A.TR_Fix_RecPayDType_ID = 27" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecH CRH_27 ON CRD_27.TR_ChequeRecH_ID = CRH_27.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_27 ON CRD_27.TR_Fix_ChequeType_ID = FCT_27.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankTransaction BT_28 ON A.RecordRowID = BT_28.RowID AND A.TR_Fix_RecPayDType_ID = 28" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_BankTransactionType BTT_28 ON BT_28.TR_Fix_BankTransactionType_ID = BTT_28.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankTransaction BT_29 ON A.RecordRowID = BT_29.RowID AND A.TR_Fix_RecPayDType_ID = 29" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_BankTransactionType BTT_29 ON BT_29.TR_Fix_BankTransactionType_ID = BTT_29.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankToBank BTB_30 ON A.RecordRowID = BTB_30.RowID AND A.TR_Fix_RecPayDType_ID = 30" & vbNewLine
            Query &= "LEFT JOIN TR_CofferToCoffer CTC_31 ON A.RecordRowID = CTC_31.RowID AND A.TR_Fix_RecPayDType_ID = 31" & vbNewLine
            ' The joins for codes 1 to 6 follow the same pattern as those for codes 20 to 31.
            ' Adding a new code needs three matching pieces: a join with its code test, an
            ' ItemDesc branch and an ItemTot branch.
            Query &= "LEFT JOIN TR_ChequeRecD CRD_1 ON A.RecordRowID = CRD_1.RowID AND A.TR_Fix_RecPayDType_ID = 1" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecH CRH_1 ON CRD_1.TR_ChequeRecH_ID = CRH_1.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_1 ON CRD_1.TR_Fix_ChequeType_ID = FCT_1.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_SafteD SD_2 ON A.RecordRowID = SD_2.RowID AND A.TR_Fix_RecPayDType_ID = 2" & vbNewLine
            Query &= "LEFT JOIN TR_SafteH SH_2 ON SD_2.TR_SafteH_ID = SH_2.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_SafteType FST_2 ON SH_2.TR_Fix_SafteType_ID = FST_2.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Cash C_3 ON A.RecordRowID = C_3.RowID AND A.TR_Fix_RecPayDType_ID = 3" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_CashType FCT_3 ON C_3.TR_Fix_CashType_ID = FCT_3.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequePayD CPD_4 ON A.RecordRowID = CPD_4.RowID AND A.TR_Fix_RecPayDType_ID = 4" & vbNewLine
            Query &= "LEFT JOIN TR_ChequePayH CPH_4 ON CPD_4.TR_ChequePayH_ID = CPH_4.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBookPage CBP_4 ON CPH_4.TR_ChequeBookPage_ID = CBP_4.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeBook CB_4 ON CBP_4.TR_ChequeBook_ID = CB_4.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_BankAccount BA_4 ON CB_4.TR_BankAccount_ID = BA_4.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_4 ON CPD_4.TR_Fix_ChequeType_ID = FCT_4.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_SafteD SD_5 ON A.RecordRowID = SD_5.RowID AND A.TR_Fix_RecPayDType_ID = 5" & vbNewLine
            Query &= "LEFT JOIN TR_SafteH SH_5 ON SD_5.TR_SafteH_ID = SH_5.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_SafteType FST_5 ON SH_5.TR_Fix_SafteType_ID = FST_5.RowID" & vbNewLine

            Query &= "LEFT JOIN TR_ChequeRecD CRD_6 ON A.RecordRowID = CRD_6.RowID AND A.TR_Fix_RecPayDType_ID = 6" & vbNewLine
            Query &= "LEFT JOIN TR_ChequeRecH CRH_6 ON CRD_6.TR_ChequeRecH_ID = CRH_6.RowID" & vbNewLine
            Query &= "LEFT JOIN TR_Fix_ChequeType FCT_6 ON CRD_6.TR_Fix_ChequeType_ID = FCT_6.RowID" & vbNewLine

            ' The header filter sits inside the derived query, so Where_ can only narrow this
            ' header's rows further, never widen them.
            Query &= "WHERE (A.TR_RecPayH_ID= @" & TR_RecPayH_ID & ")" & vbNewLine
            Query &= vbNewLine

            '_______________________________________________________
            Dim Str As String = ""
            ' READ UNCOMMITTED applies to this connection's session. The select can return rows
            ' that other transactions, including the caller's open one, have not yet committed.
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str &= "SELECT * FROM " & vbNewLine
            ' Wrapping the query as derived table Q lets Where_ refer to the computed aliases
            ' ItemDesc and ItemTot, which a plain WHERE on the inner SELECT could not use. WHERE
            ' (1=1) means Where_ must be empty or begin with AND or OR.
            Str &= "(" & Query & ")Q" & vbNewLine
            Str &= "WHERE (1=1) " & vbNewLine
            Str &= Where_ & vbNewLine
            Str &= vbNewLine

            Connection.Open()
            With sqlcmd
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = Str
                ' @GN_Company_ID is bound even though the inner query does not reference it, so a
                ' Where_ text can use it, for example "AND GN_Company_ID = @GN_Company_ID".
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & TR_RecPayH_ID, TR_RecPayH_ID_)
            End With
            Da.SelectCommand = sqlcmd
            ' Fill opens no extra connection here, because the command's connection is already
            ' open; the Finally block closes it.
            Da.Fill(DS)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_All"
            End With
        Finally
            sqlcmd.Dispose()
            Da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
        If DS.Tables.Count = 0 Then Return New DataTable()
        Return DS.Tables(0)
        '_______________________________________________________
    End Function

    Public Function Select_For_AutoDoc(ByVal TR_Fix_RecPayType_ID_ As Enums.TR_Fix_RecPayType, ByVal Where_ As String) As DataTable
        '_______________________________________________________
        Dim DS As New DataSet
        '_______________________________________________________
        Dim Da As New SqlDataAdapter
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim sqlcmd As New SqlCommand
        Try
            Dim Query As String = ""
            Query &= vbNewLine

            '_______________________________________________________
            Dim Str As String = ""
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str &= "SELECT * FROM " & vbNewLine
            Str &= "(" & Query & ")Q" & vbNewLine
            Str &= "WHERE (1=1) " & vbNewLine
            Str &= Where_ & vbNewLine
            Str &= vbNewLine

            Connection.Open()
            With sqlcmd
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = Str
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                ' The enum is passed straight to AddWithValue, so its value type, not a name
                ' string, decides the parameter type.
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
            End With
            Da.SelectCommand = sqlcmd
            Da.Fill(DS)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_For_AutoDoc"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Select_For_AutoDoc"
            End With
        Finally
            sqlcmd.Dispose()
            Da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
        If DS.Tables.Count = 0 Then Return New DataTable()
        Return DS.Tables(0)
        '_______________________________________________________
    End Function

    ''' <summary>
    ''' Counts the detail rows of one header on a fresh connection. A header with no details returns
    ''' 0, while -1 is kept for a failed query or a result that GetNumericValue cannot read as a
    ''' number. Callers should therefore treat a negative result as an error, not as an empty
    ''' header.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal TR_RecPayH_ID_ As Long) As Long
        '_______________________________________________________
        Dim Result As Long = -1
        '_______________________________________________________
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim sqlcmd As New SqlCommand
        Try
            Dim Str As String = ""
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str &= "SELECT COUNT(A.RowID) " & vbNewLine
            Str &= "FROM TR_RecPayD A" & vbNewLine
            Str &= "WHERE (A.TR_RecPayH_ID = @" & TR_RecPayH_ID & ")" & vbNewLine
            Str &= vbNewLine

            Connection.Open()
            With sqlcmd
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = Str
                .Parameters.AddWithValue("@" & TR_RecPayH_ID, TR_RecPayH_ID_)
            End With
            ' COUNT always yields exactly one row, so ExecuteScalar returns a number on success.
            ' The -1 fallback passed to GetNumericValue is reached only through the error paths.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sqlcmd.ExecuteScalar(), -1)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Get_Count_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Get_Count_RowID"
            End With
        Finally
            sqlcmd = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Looks up the type code stored on one detail row, using a fresh connection. ExecuteScalar
    ''' returns Nothing when no row has that RowID, and GetNumericValue is given 0 as its fallback.
    ''' As a result, both a missing row and an exception come back as 0.
    ''' </summary>
    Public Function Get_TR_Fix_RecPayDType_ID(ByVal RowID_ As Long) As Integer
        '_______________________________________________________
        Dim Result As Long = 0
        '_______________________________________________________
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim sqlcmd As New SqlCommand
        Try
            Dim Str As String = ""
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str &= "SELECT A.TR_Fix_RecPayDType_ID " & vbNewLine
            Str &= "FROM TR_RecPayD A" & vbNewLine
            Str &= "WHERE (A.RowID = @" & RowID & ")" & vbNewLine
            Str &= vbNewLine

            Connection.Open()
            With sqlcmd
                .Connection = Connection
                .CommandType = CommandType.Text
                .CommandText = Str
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            ' Callers can use the returned code to tell which source table RecordRowID points
            ' into, following the same code mapping as Select_All.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(sqlcmd.ExecuteScalar(), 0)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Get_TR_Fix_RecPayDType_ID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_RecPayD.Get_TR_Fix_RecPayDType_ID"
            End With
        Finally
            sqlcmd = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
        Return Result
    End Function


End Class
End Namespace
