' Data-access class for the TR_BankBill table. It holds the table's column names as constants and
' offers insert, update, delete and two queries. The three write methods run on the connection and
' transaction that the caller sets on the instance, so several writes can share one transaction.
' The two queries open their own connection from CnString. Every method catches its exceptions and
' records them in the shared Err_ object, so a caller checks the False or empty-table result and
' then reads Err_.
Option Strict On
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL

Imports WelmeviaLibrary.EnumConstants

Namespace Treasury
Public Class TR_BankBill
    ''' <summary>
    ''' Prefix for Err_.ErrRutine; each method appends its own name, giving for example
    ''' "ERP_DatabaseLayer.Treasury.TR_BankBill.Insert_".
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankBill."

    ''' <summary>
    ''' Used as the target of every generated command and as the name of the empty table returned
    ''' when a query fails.
    ''' </summary>
    Public Const TableName_ As String = "TR_BankBill"
    Public Const RowID As String = "RowID"

    ''' <summary>
    ''' The column-name constants double as the parameter names in the name/value arrays passed to
    ''' the command builders.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
    Public Const BillDate As String = "BillDate"
    Public Const BillTime As String = "BillTime"
    Public Const DocNumber As String = "DocNumber"
    Public Const FDate As String = "FDate"
    Public Const BedTot As String = "BedTot"
    Public Const BesTot As String = "BesTot"
    Public Const Remained As String = "Remained"
    Public Const RowDesc As String = "RowDesc"


    ''' <summary>
    ''' Audit columns: Insert_ fills the Inserted/Insert ones, and Update_ fills the Updated/Update
    ''' ones plus RowUpdateVersion.
    ''' </summary>
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"

    ''' <summary>
    ''' InsertServerDateTime appears in neither write method's name array.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


    '-----------------------------------------------
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        ' Keeps the caller's connection and transaction for Insert_, Update_ and Delete_; the
        ' queries below do not use them.
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' With this constructor, set Connection (and Transaction if one is open) before calling a
    ''' write method.
    ''' </summary>
    Public Sub New()
    End Sub


    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property
    '-----------------------------------------------
    Public Function Insert_(ByVal TR_BankAccount_ID_ As Long, ByVal BillDate_ As String, ByVal BillTime_ As String, ByVal DocNumber_ As String, ByVal FDate_ As String, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal Remained_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim R As Boolean = False

        ' Created up front so the Finally block has a command to dispose even if the builder
        ' throws before replacing it.
        Dim Command_ As New SqlClient.SqlCommand
        Try
            ' The company and user come from the current session, not from the parameters, so
            ' every new bill belongs to the logged-in company.
            Dim CurrentCompanyInfoRowID As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim CurrentUserInfoRowID As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDate_Now As String = FarsiDate.strFarsiDate
            Dim FTime_Now As String = MyFormatTime()

            ' ParaName and ParaValue are matched by position, 14 entries each; adding a column
            ' means inserting it at the same index in both arrays.
            Dim ParaName() As Object = {GN_Company_ID, TR_BankAccount_ID, BillDate, BillTime, DocNumber, FDate, BedTot, BesTot, Remained, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            Dim ParaValue() As Object = {CurrentCompanyInfoRowID, TR_BankAccount_ID_, BillDate_, BillTime_, DocNumber_, FDate_, BedTot_, BesTot_, Remained_, RowDesc_, UniqueIdentifierValue_, CurrentUserInfoRowID, FDate_Now, FTime_Now}

            Command_ = Build_Insert_Command(TableName_, ParaName, ParaValue)
            With Command_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' True only when at least one row is written. A failure returns False with Err_
                ' filled in.
                If Command_.ExecuteNonQuery > 0 Then
                    R = True
                End If
            End With

        Catch SqlExp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                ' Err.Number is paired with the SqlException's ErrorCode as "number/code".
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return R
    End Function
    ''' <summary>
    ''' Rewrites every editable column of one row. GN_Company_ID and UniqueIdentifierValue are not
    ''' in the arrays, so they keep their inserted values.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal TR_BankAccount_ID_ As Long, ByVal BillDate_ As String, ByVal BillTime_ As String, ByVal DocNumber_ As String, ByVal FDate_ As String, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal Remained_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim R As Boolean = False

        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim CurrentUserInfoRowID As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDate_Now As String = FarsiDate.strFarsiDate
            Dim FTime_Now As String = MyFormatTime()
            ' These two values are SQL expressions tagged with a marker, unlike the plain values
            ' beside them, and they are handed to Build_Update_Command in the value array.
            Dim ServerDate As String = "<<Sql_Keyword>> GETDATE() "
            Dim ServerUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            Dim ParaName() As Object = {TR_BankAccount_ID, BillDate, BillTime, DocNumber, FDate, BedTot, BesTot, Remained, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim ParaValue() As Object = {TR_BankAccount_ID_, BillDate_, BillTime_, DocNumber_, FDate_, BedTot_, BesTot_, Remained_, RowDesc_, CurrentUserInfoRowID, FDate_Now, FTime_Now, ServerDate, ServerUpdateVersion}

            ' The WHERE text names @RowID, so the parameter must be added to the built command
            ' before it executes.
            Command_ = Build_Update_Command(TableName_, ParaName, ParaValue, "(RowID = @RowID)")
            With Command_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_

                .Parameters.AddWithValue("@RowID", RowID_)
                ' If no row has this RowID, nothing is updated and the method returns False
                ' without touching Err_. Callers cannot tell "not found" from an error by the
                ' result alone.
                If Command_.ExecuteNonQuery > 0 Then
                    R = True
                End If
            End With

        Catch SqlExp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return R
    End Function
    ''' <summary>
    ''' Deletes by RowID alone; the shown code adds no company or account condition.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim R As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim ParaName() As Object = {RowID}
            Dim ParaValue() As Object = {RowID_}
            ' The name/value pair is given to Build_Delete_Command, which supplies the row filter.
            Command_ = Build_Delete_Command(TableName_, ParaName, ParaValue)
            With Command_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                If Command_.ExecuteNonQuery > 0 Then
                    R = True
                End If
            End With

        Catch SqlExp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return R
    End Function
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        ' This local connection hides the Connection_ field, so the query runs outside the
        ' caller's transaction on a connection opened and closed within this call.
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Connection_.Open()

            Command_ = Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command_
                .Connection = Connection_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DataAdapter_.SelectCommand = Command_
            DataAdapter_.Fill(Ds_)
        Catch SqlExp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            ' Closes only when Open succeeded, so a failed Open does not cause a second exception
            ' here.
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' When Fill never ran, Ds_ has no tables. The caller then gets an empty table named
        ' TR_BankBill with no columns, not Nothing.
        If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds_.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the current company's bills for one bank account, with the account's code and name and
    ''' the names of the users who inserted and last updated each row.
    ''' </summary>
    Public Function Select_All(ByVal TR_BankAccount_ID_ As Long, ByVal Where_ As String) As DataTable

        Dim Ds_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        Dim Connection_ As New SqlClient.SqlConnection(CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try

            Dim Sql1_ As String = ""
            Sql1_ &= "SELECT A.*" & vbCrLf
            Sql1_ &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
            Sql1_ &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            Sql1_ &= "" & vbCrLf
            Sql1_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql1_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Sql1_ &= "FROM TR_BankBill A " & vbCrLf
            ' LEFT JOINs keep a bill even when its account or user row is missing; the joined
            ' columns are then NULL.
            Sql1_ &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
            Sql1_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql1_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Sql1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql1_ &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            Sql1_ &= "" & vbCrLf

            Dim Sql_ As String = ""
            ' READ UNCOMMITTED lets this query read rows that other transactions have not yet
            ' committed.
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q so that Where_ can filter on the alias columns, such
            ' as TR_BankAccount_ID_N, as well as on table columns.
            Sql_ &= "(" & Sql1_ & ")Q" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as-is after WHERE (1=1), so it must be empty or begin with AND.
            ' For example, " AND Remained > 0" produces "WHERE (1=1) AND Remained > 0".
            Sql_ &= Where_ & vbCrLf
            Sql_ &= "" & vbCrLf

            Connection_.Open()
            With Command_
                .Connection = Connection_
                .CommandType = CommandType.Text
                .CommandText = Sql_

                ' The company filter comes from the session, like GN_Company_ID in Insert_, so one
                ' company's queries never list another company's bills.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)

            End With

            DataAdapter_.SelectCommand = Command_
            DataAdapter_.Fill(Ds_)
        Catch SqlExp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' As in Select_By_RowID, a failed query returns an empty table and leaves the details in
        ' Err_.
        If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds_.Tables(0)
    End Function

End Class
End Namespace
