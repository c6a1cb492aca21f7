' Provides data access for the BN_LoanRequestD table: detail rows that belong to a loan request
' header through BN_LoanRequestH_ID. Insert_, Update_ and Delete_ run on the Connection and
' Transaction the caller supplies, so several writes can be committed or rolled back together. The
' Select and Get functions open their own short-lived connection from the shared connection string
' instead. No method throws to its caller: each failure is written to the shared
' ERP_Common.PublicVariables.Err_ object, and the method returns False, an empty DataTable or -1.
Imports System.Data.SqlClient

Namespace Banking
Public Class BN_LoanRequestD

#Region "Field Names"

    ''' <summary>
    ''' Prefix for the ErrRutine value each catch block records, so a logged error names both this
    ''' class and the failing method, such as "...BN_LoanRequestD.Update_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_LoanRequestD."
    ''' <summary>
    ''' These constants are the exact column names. The write methods pass them to the SQL builder
    ''' as field names, so a renamed column must be changed here only.
    ''' </summary>
    Public Const TableName_ As String = "BN_LoanRequestD"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_LoanRequestH_ID As String = "BN_LoanRequestH_ID"
    Public Const BN_Fix_LoanRequestTo_ID As String = "BN_Fix_LoanRequestTo_ID"
    Public Const BN_Fix_LoanRequestDType_ID As String = "BN_Fix_LoanRequestDType_ID"
    Public Const FDate As String = "FDate"
    Public Const Tot As String = "Tot"
    Public Const PaymentCount As String = "PaymentCount"
    Public Const FDateAnswer As String = "FDateAnswer"
    Public Const SuspenseDaysCount As String = "SuspenseDaysCount"
    Public Const FDateFinishSuspense As String = "FDateFinishSuspense"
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

#End Region

#Region "Properties"


    ''' <summary>
    ''' Used only by the write methods. A transaction given here must belong to Connection_, because
    ''' SqlCommand rejects a transaction from another connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Transaction = Me.Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property

    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Connection = Me.Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Use this constructor before calling Insert_, Update_ or Delete_. The parameterless one
    ''' leaves both fields Nothing, so only the Select and Get functions can work after it.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)

        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection

    End Sub
    Public Sub New()
    End Sub

#End Region

#Region "Standard Functions"

    ''' <summary>
    ''' Returns True once the INSERT runs without an exception. On failure it returns False and
    ''' fills Err_, so the caller must check the result before committing the transaction.
    ''' </summary>
    Public Function Insert_(ByVal BN_LoanRequestH_ID_ As Long _
                          , ByVal BN_Fix_LoanRequestDType_ID_ As Integer _
                          , ByVal BN_Fix_LoanRequestTo_ID_ As Object _
                          , ByVal FDate_ As String _
                          , ByVal Tot_ As Decimal _
                          , ByVal PaymentCount_ As Integer _
                          , ByVal SuspenseDaysCount_ As Integer _
                          , ByVal FDateAnswer_ As String _
                          , ByVal FDateFinishSuspense_ As String _
                          , ByVal RowDesc_ As String _
                          , ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim cm As New SqlCommand
        Dim Rslt As Boolean = False

        Try

            ' -1 means that no target is chosen. It is stored as SQL NULL, so a caller must pass
            ' -1, not 0, to leave the column empty.
            If BN_Fix_LoanRequestTo_ID_ = -1 Then BN_Fix_LoanRequestTo_ID_ = DBNull.Value

            ' Company, user and insert date/time come from the current session rather than from
            ' parameters, so every row records the logged-in company and user at the moment of the
            ' call.
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' FN and FV are parallel arrays that the builder pairs by position. Index 3 in FN,
            ' BN_Fix_LoanRequestTo_ID, takes its value from index 3 in FV. Adding, removing or
            ' reordering an entry in one array without the other writes values into the wrong
            ' columns.
            Dim FN() As Object = {
                                  GN_Company_ID _
                                , BN_LoanRequestH_ID _
                                , BN_Fix_LoanRequestDType_ID _
                                , BN_Fix_LoanRequestTo_ID _
                                , BN_LoanRequestD.FDate _
                                , BN_LoanRequestD.Tot _
                                , BN_LoanRequestD.PaymentCount _
                                , BN_LoanRequestD.SuspenseDaysCount _
                                , BN_LoanRequestD.FDateAnswer _
                                , BN_LoanRequestD.FDateFinishSuspense _
                                , BN_LoanRequestD.RowDesc _
                                , BN_LoanRequestD.InsertedBy _
                                , BN_LoanRequestD.FDateInsert _
                                , BN_LoanRequestD.FTimeInsert _
                                , BN_LoanRequestD.UniqueIdentifierValue _
                                  }

            Dim FV() As Object = {
                                  GN_Company_ID_ _
                                , BN_LoanRequestH_ID_ _
                                , BN_Fix_LoanRequestDType_ID_ _
                                , BN_Fix_LoanRequestTo_ID_ _
                                , FDate_ _
                                , Tot_ _
                                , PaymentCount_ _
                                , SuspenseDaysCount_ _
                                , FDateAnswer_ _
                                , FDateFinishSuspense_ _
                                , RowDesc_ _
                                , InsertedBy_ _
                                , FDateInsert_ _
                                , FTimeInsert_ _
                                , UniqueIdentifierValue_
                                 }

            cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(BN_LoanRequestD.TableName_, FN, FV)

            With cm
                ' The command needs both the caller's connection and its transaction. If either is
                ' missing, ExecuteNonQuery throws and the catch blocks turn that into a False
                ' result.
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With

            cm.ExecuteNonQuery()
            Rslt = True

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Dispose runs on success and on failure. Disposing the command does not close the
            ' caller's connection.
            cm.Dispose()
        End Try
        Return Rslt

    End Function

    ''' <summary>
    ''' Updates the editable columns of the row identified by RowID_ and returns True if no
    ''' exception is thrown. RowID_, the header link, the company and the insert audit columns are
    ''' never changed here.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                          , ByVal BN_Fix_LoanRequestDType_ID_ As Integer _
                          , ByVal BN_Fix_LoanRequestTo_ID_ As Object _
                          , ByVal FDate_ As String _
                          , ByVal Tot_ As Decimal _
                          , ByVal PaymentCount_ As Integer _
                          , ByVal SuspenseDaysCount_ As Integer _
                          , ByVal FDateAnswer_ As String _
                          , ByVal FDateFinishSuspense_ As String _
                          , ByVal RowDesc_ As String) As Boolean

        Dim cm As New SqlCommand
        Dim Rslt As Boolean = False

        Try

            ' The same -1 rule as in Insert_ applies: -1 clears the target column to NULL.
            If BN_Fix_LoanRequestTo_ID_ = -1 Then BN_Fix_LoanRequestTo_ID_ = DBNull.Value

            Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' Unlike the other entries, these two values are SQL text behind a shared marker
            ' prefix: GETDATE() and RowUpdateVersion + 1. They are passed to the builder in the
            ' same arrays as the plain values.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' The same positional pairing as in Insert_ applies. For example, UpdatedBy at index 9
            ' takes UpdatedBy_ from index 9 of FV.
            Dim FN() As Object = {
                                  BN_LoanRequestD.BN_Fix_LoanRequestDType_ID _
                                , BN_LoanRequestD.BN_Fix_LoanRequestTo_ID _
                                , BN_LoanRequestD.FDate _
                                , BN_LoanRequestD.Tot _
                                , BN_LoanRequestD.PaymentCount _
                                , BN_LoanRequestD.SuspenseDaysCount _
                                , BN_LoanRequestD.FDateAnswer _
                                , BN_LoanRequestD.FDateFinishSuspense _
                                , BN_LoanRequestD.RowDesc _
                                , BN_LoanRequestD.UpdatedBy _
                                , BN_LoanRequestD.FDateUpdate _
                                , BN_LoanRequestD.FTimeUpdate _
                                , BN_LoanRequestD.UpdateServerDateTime _
                                , BN_LoanRequestD.RowUpdateVersion _
                                 }

            Dim FV() As Object = {
                                  BN_Fix_LoanRequestDType_ID_ _
                                , BN_Fix_LoanRequestTo_ID_ _
                                , FDate_ _
                                , Tot_ _
                                , PaymentCount_ _
                                , SuspenseDaysCount_ _
                                , FDateAnswer_ _
                                , FDateFinishSuspense_ _
                                , RowDesc_ _
                                , UpdatedBy_ _
                                , FDateUpdate_ _
                                , FTimeUpdate_ _
                                , UpdateServerDateTime_ _
                                , RowUpdateVersion_
                                 }

            ' The WHERE text names the parameter @RowID, and that parameter is added to the
            ' command only after the builder returns. The two names must stay identical, or the
            ' statement fails for lack of a value.
            cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(BN_LoanRequestD.TableName_, FN, FV, "(" & BN_LoanRequestD.RowID & " = @RowID)")

            With cm
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' No CommandTimeout is set here, so the SqlCommand default applies, unlike the 300
                ' seconds used by Insert_ and Delete_.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' The number of affected rows is not checked, so a RowID that matches no row still
            ' returns True.
            cm.ExecuteNonQuery()
            Rslt = True

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            cm.Dispose()
        End Try
        Return Rslt

    End Function

    ''' <summary>
    ''' Deletes by RowID through the builder's name/value pairs. As in Update_, the result stays
    ''' True even when no row matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim cm As New SqlCommand
        Dim Rslt As Boolean = False

        Try

            ' The single pair here becomes the delete condition: column RowID equal to RowID_.
            Dim FN() As Object = {
                                  RowID
                                 }

            Dim FV() As Object = {
                                  RowID_
                                 }

            cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(BN_LoanRequestD.TableName_, FN, FV)

            With cm
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With

            cm.ExecuteNonQuery()
            Rslt = True

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cm.Dispose()
        End Try
        Return Rslt

    End Function

#End Region

#Region "Retrieve"

    ''' <summary>
    ''' Reads one full row by RowID into a DataTable. It uses a new connection from CnString, not
    ''' Connection_ or Transaction_, so it runs outside any transaction this object holds.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cm As New SqlCommand

        Try

            Cn.Open()

            ' The builder returns a select of all columns limited by the given condition. The
            ' @RowID placeholder in that condition is filled just below.
            Cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(BN_LoanRequestD.TableName_, BN_LoanRequestD.RowID & " = @RowID")

            With Cm
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Da.SelectCommand = Cm
            ' Fill opens no connection of its own here because Cn is already open. On success, the
            ' data set holds one table with zero or one rows.
            Da.Fill(Ds)

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cm.Dispose()
            Da.Dispose()
            ' The connection is closed only if Open succeeded. If Open itself threw, the state is
            ' not Open and nothing needs closing.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' After an error Ds has no tables, so an empty DataTable named BN_LoanRequestD is returned
        ' instead of Nothing. Callers therefore cannot tell an error from "no row" except through
        ' Err_.
        If Ds.Tables.Count = 0 Then Return New DataTable(BN_LoanRequestD.TableName_)
        Return Ds.Tables(0)

    End Function


    ''' <summary>
    ''' Lists detail rows of one header with display columns joined in. For BN_Account_ID_,
    ''' BN_Fix_LoanRequestTo_ID_ and BN_Fix_LoanRequestDType_ID_, -1 means "no filter".
    ''' BN_LoanRequestH_ID_ is always applied, so the result never spans several headers. Where_ is
    ''' extra SQL text added after the outer WHERE.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                             , ByVal BN_Account_ID_ As Long _
                             , ByVal BN_Fix_LoanRequestTo_ID_ As Integer _
                             , ByVal BN_Fix_LoanRequestDType_ID_ As Integer _
                             , ByVal BN_LoanRequestH_ID_ As Long _
                             , ByVal Where_ As String _
                              ) As DataTable


        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cm As New SqlCommand


        Try

            Dim IsActiveCondition As String = ""
            ' Any IsActive value other than Yes or No leaves the condition empty, which gives the
            ' same result as All. Yes produces "and (A.IsActive=1)", which is appended after the
            ' fixed filters.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveCondition = ""
                Case ERP_Common.Enums.IsActive.Yes
                    IsActiveCondition = "and (A." & BN_LoanRequestD.IsActive & "=1)"
                Case ERP_Common.Enums.IsActive.No
                    IsActiveCondition = "and (A." & BN_LoanRequestD.IsActive & "=0)"
            End Select

            Dim SqlStr As String = ""

            SqlStr = SqlStr & "SELECT A.*" & ControlChars.CrLf
            ' Columns ending in _N or _C are display captions and codes. They exist only in this
            ' query's result, not in the table.
            SqlStr = SqlStr & ",FLRT.Caption AS BN_Fix_LoanRequestTo_ID_N" & ControlChars.CrLf
            SqlStr = SqlStr & ",FLRDT.Caption AS BN_Fix_LoanRequestDType_ID_N" & ControlChars.CrLf
            SqlStr = SqlStr & ",LRH.LoanRequestHNo" & ControlChars.CrLf
            SqlStr = SqlStr & ",BA.AccountNo" & ControlChars.CrLf
            SqlStr = SqlStr & ",P.RowCode AS GN_Person_ID_C" & ControlChars.CrLf
            SqlStr = SqlStr & ",P.RowName AS GN_Person_ID_N" & ControlChars.CrLf
            SqlStr = SqlStr & ",U1.RowName AS InsertedBy_N" & ControlChars.CrLf
            SqlStr = SqlStr & ",U2.RowName AS UpdatedBy_N" & ControlChars.CrLf
            SqlStr = SqlStr & "FROM BN_LoanRequestD A " & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN BN_Fix_LoanRequestTo FLRT ON A.BN_Fix_LoanRequestTo_ID = FLRT.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN BN_Fix_LoanRequestDType FLRDT ON A.BN_Fix_LoanRequestDType_ID = FLRDT.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN BN_LoanRequestH LRH ON A.BN_LoanRequestH_ID = LRH.RowID" & ControlChars.CrLf
            ' The account is reached through the header, not through the detail row, which is why
            ' the BN_Account_ID_ filter below tests LRH.BN_Account_ID.
            SqlStr = SqlStr & "LEFT JOIN BN_Account BA ON LRH.BN_Account_ID = BA.RowID" & ControlChars.CrLf
            ' Only owner rows flagged as default are joined, so the person code and name come from
            ' that owner. All these joins are LEFT joins, so a detail row without an account or
            ' owner still appears, with NULL display columns.
            SqlStr = SqlStr & "LEFT JOIN BN_AccountOwner BAOW ON BAOW.BN_Account_ID = BA.RowID AND BAOW.IsDefaultOwner = 'True'" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN BN_Customer C ON BAOW.BN_Customer_ID = C.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.CrLf
            SqlStr = SqlStr & "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.CrLf
            ' For example, BN_Account_ID_ = -1 omits this line entirely, while 42 adds "AND
            ' (LRH.BN_Account_ID = @BN_Account_ID)". The same pattern holds for the next two
            ' filters.
            If BN_Account_ID_ <> -1 Then
                SqlStr = SqlStr & "AND (LRH.BN_Account_ID = @BN_Account_ID)" & ControlChars.CrLf
            End If
            If BN_Fix_LoanRequestTo_ID_ <> -1 Then
                SqlStr = SqlStr & "AND (A.BN_Fix_LoanRequestTo_ID = @BN_Fix_LoanRequestTo_ID)" & ControlChars.CrLf
            End If
            If BN_Fix_LoanRequestDType_ID_ <> -1 Then
                SqlStr = SqlStr & "AND (A.BN_Fix_LoanRequestDType_ID = @BN_Fix_LoanRequestDType_ID)" & ControlChars.CrLf
            End If
            ' This filter is not optional. Passing -1 here matches only rows whose header id is
            ' -1.
            SqlStr = SqlStr & "AND (A.BN_LoanRequestH_ID = @BN_LoanRequestH_ID)" & ControlChars.CrLf
            SqlStr = SqlStr & IsActiveCondition & ControlChars.CrLf
            Dim SqlStr_Main As String = ""
            ' READ UNCOMMITTED lets the query read without waiting for locks held by other
            ' transactions, so it can return rows that are later rolled back.
            SqlStr_Main = SqlStr_Main & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            SqlStr_Main = SqlStr_Main & "SELECT * FROM " & ControlChars.CrLf
            ' The inner query is wrapped as the derived table Q. This lets Where_ refer to the
            ' joined alias columns, such as BN_Fix_LoanRequestDType_ID_N, by name.
            SqlStr_Main = SqlStr_Main & "(" & SqlStr & ")Q" & ControlChars.CrLf
            ' WHERE (1=1) lets Where_ always be appended. Where_ must therefore be empty or start
            ' with AND or OR, for example "AND (Q.Tot > 0)".
            SqlStr_Main = SqlStr_Main & "WHERE (1=1) " & ControlChars.CrLf
            SqlStr_Main = SqlStr_Main & Where_ & ControlChars.CrLf
            SqlStr_Main = SqlStr_Main & ControlChars.CrLf
            Cn.Open()

            With Cm
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SqlStr_Main
                ' The company always comes from the current session, so rows of other companies
                ' are never returned. All five parameters are added whether or not the text
                ' references them.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@BN_Fix_LoanRequestTo_ID", BN_Fix_LoanRequestTo_ID_)
                .Parameters.AddWithValue("@BN_Fix_LoanRequestDType_ID", BN_Fix_LoanRequestDType_ID_)
                .Parameters.AddWithValue("@BN_LoanRequestH_ID", BN_LoanRequestH_ID_)
            End With

            Da.SelectCommand = Cm
            ' No CommandTimeout is set, so the SqlCommand default applies, unlike the 2000 seconds
            ' used by the other reads in this class.
            Da.Fill(Ds)

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' As in Select_By_RowID, an error yields an empty table named after BN_LoanRequestD, and
        ' the details are left in Err_.
        If Ds.Tables.Count = 0 Then Return New DataTable(BN_LoanRequestD.TableName_)
        Return Ds.Tables(0)

    End Function

#End Region

#Region "Get Column"

    ''' <summary>
    ''' Returns the detail type id stored on one row. TmpVal starts at -1 and is returned unchanged
    ''' if any step throws, so -1 covers both "not found" and "failed".
    ''' </summary>
    Public Function Get_BN_Fix_LoanRequestDType_ID(ByVal RowID_ As Long) As Long

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cm As New SqlCommand
        Dim TmpVal As Long = -1

        Try

            Dim SqlStr As String = ""
            ' The query reads a single column of a single row without waiting for locks, the same
            ' as Select_All.
            SqlStr = SqlStr & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            SqlStr = SqlStr & "SELECT A.BN_Fix_LoanRequestDType_ID " & ControlChars.CrLf
            SqlStr = SqlStr & "FROM BN_LoanRequestD A" & ControlChars.CrLf
            SqlStr = SqlStr & "WHERE (A.RowID = @RowID)" & ControlChars.CrLf
            SqlStr = SqlStr & ControlChars.CrLf

            Cn.Open()

            With Cm
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar gives Nothing when no row matches and DBNull when the column is NULL.
            ' Both are passed to the numeric helper with -1 as its fallback.
            TmpVal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cm.ExecuteScalar, -1)

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_LoanRequestDType_ID"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_LoanRequestDType_ID"
            End With

        Finally
            ' Only the reference is cleared here, not Dispose. The connection is still closed
            ' below whenever Open had succeeded.
            Cm = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return TmpVal

    End Function


    ''' <summary>
    ''' Works exactly like Get_BN_Fix_LoanRequestDType_ID, but reads the target column. Since
    ''' Insert_ and Update_ store -1 as NULL, a cleared target comes back through the -1 fallback
    ''' passed to the numeric helper.
    ''' </summary>
    Public Function Get_BN_Fix_LoanRequestTo_ID(ByVal RowID_ As Long) As Long

        Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cm As New SqlCommand
        Dim TmpVal As Long = -1

        Try

            Dim SqlStr As String = ""
            SqlStr = SqlStr & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.CrLf
            SqlStr = SqlStr & "SELECT A.BN_Fix_LoanRequestTo_ID " & ControlChars.CrLf
            SqlStr = SqlStr & "FROM BN_LoanRequestD A" & ControlChars.CrLf
            SqlStr = SqlStr & "WHERE (A.RowID = @RowID)" & ControlChars.CrLf
            SqlStr = SqlStr & ControlChars.CrLf

            Cn.Open()

            With Cm
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' A row whose BN_Fix_LoanRequestTo_ID is NULL passes DBNull to the helper, with -1 as
            ' its fallback, so callers can feed the result back to Update_ to keep the target
            ' cleared.
            TmpVal = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cm.ExecuteScalar, -1)

        Catch SQLExc As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SQLExc.Message
                .ErrNumber = Err.Number & "/" & SQLExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_LoanRequestTo_ID"
            End With
        Catch Exc As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_LoanRequestTo_ID"
            End With

        Finally
            Cm = Nothing
            ' The connection is closed in Finally, so it is released whether the scalar read
            ' succeeded or threw.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return TmpVal

    End Function


#End Region


End Class
End Namespace
