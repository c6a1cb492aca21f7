' Reads and writes cheque header rows of the TR_ChequeRecH table, and decides whether a given row
' may still be edited or deleted. Writes (Insert_, both Update_ overloads, Delete_) run on the
' Connection_ and Transaction_ supplied by the caller, so several table classes can share one
' transaction. Reads open and close their own connection from PublicVariables.CnString. Each
' method that runs SQL here catches its exceptions and does not rethrow them; it fills the shared
' Err_ object with message, number and routine name and returns False or an empty DataTable.
' CanEdit and the two CanDelete methods chain Select_By_RowID, Get_BN_Account_ID, TR_ChequeRecD
' counts and accounting document lookups, stopping at the first rule that fails.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.FarsiDate

Namespace Treasury
''' <summary>
''' Instances hold no state besides the optional connection and transaction; the Can* methods create
''' fresh instances for their lookups, whose selects open their own connections, so those lookups do
''' not run inside this instance's transaction.
''' </summary>
Public Class TR_ChequeRecH


#Region " Class Code Information "

  ''' <summary>
  ''' Joined with a method name to form Err_.ErrRutine, e.g. ClassFullName_ &amp; "Insert_" gives
  ''' "ERP_DatabaseLayer.Treasury.TR_ChequeRecH.Insert_", so a recorded error names its source
  ''' routine.
  ''' </summary>
  Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequeRecH."


#End Region


#Region " Table Fields Constants "

  ''' <summary>
  ''' The column constants below serve two roles: they form the Fields arrays handed to SQL_Builder
  ''' in Insert_ and Update_, and they are the keys read from result rows in Get_Tot and
  ''' Get_BN_Account_ID, so renaming one changes both the SQL and the row lookups.
  ''' </summary>
  Public Const TableName_ As String = "TR_ChequeRecH"
  ''' <summary>
  ''' Key used by the update, delete and single-row select methods to address exactly one row.
  ''' </summary>
  Public Const [RowID] As String = "RowID"     'int -- bigint(4)  
  ''' <summary>
  ''' Never taken from callers: Insert_ fills it from CurrentCompanyInfo_.RowID, and the three list
  ''' queries filter on it, while Select_By_RowID reads by key alone.
  ''' </summary>
  Public Const [GN_Company_ID] As String = "GN_Company_ID"     'int -- int(4)  
  Public Const [GN_Person_ID] As String = "GN_Person_ID"     'int -- bigint(8)  صاحب حساب
  Public Const [TR_Coffer_ID] As String = "TR_Coffer_ID"     'int -- bigint(8)  انباره
  Public Const [TR_Fix_ChequeRecAction_ID] As String = "TR_Fix_ChequeRecAction_ID"     'int -- int(4)  نوع عملیات (وصول - واگذاری)
  Public Const [TR_Fix_ChequeType_ID] As String = "TR_Fix_ChequeType_ID"     'int -- int(4) رنگ چک
  ''' <summary>
  ''' Optional reference: Insert_ and the full Update_ store NULL here and in
  ''' TR_GuarantyTypeObverse_ID when the caller passes -1.
  ''' </summary>
  Public Const [TR_GuarantyType_ID] As String = "TR_GuarantyType_ID"     'int 
  Public Const [TR_GuarantyTypeObverse_ID] As String = "TR_GuarantyTypeObverse_ID"     'int
  ''' <summary>
  ''' Stored as money; Get_Tot reads it back as Decimal, with zero when the row is missing.
  ''' </summary>
  Public Const [Tot] As String = "Tot"     'money -- money(8)  مبلغ
  Public Const [Babat] As String = "Babat"     'varchar -- varchar(8000)  بابت
  ''' <summary>
  ''' Both dates are varchar; Select_All compares the chosen one with BETWEEN as text, character by
  ''' character, so bounds and stored values need one fixed-width layout for the range to follow
  ''' chronological order.
  ''' </summary>
  Public Const [FDate1] As String = "FDate1"     'varchar -- varchar(10)  تاریخ سند
  Public Const [FDate2] As String = "FDate2"     'varchar -- varchar(10)  تاریخ چک
  Public Const [BankName] As String = "BankName"     'varchar -- varchar(128)  عنوان بانک صادر کننده
  Public Const [ShobeName] As String = "ShobeName"     'varchar -- varchar(128)  شعبه صادر کننده
  Public Const [BankAccountNo] As String = "BankAccountNo"     'varchar -- varchar(128)  شماره حساب صادر کننده
  Public Const [Serial] As String = "Serial"     'varchar -- varchar(128)  شماره چک
  ''' <summary>
  ''' Insert_ turns -1 into NULL and neither Update_ overload changes it afterwards. CanEdit and
  ''' CanDelete refuse any row where it is set, and Select_For_AutoDoc returns only rows where it is
  ''' NULL.
  ''' </summary>
  Public Const [BN_Account_ID] As String = "BN_Account_ID"     'int -- bigint(8)  برای صورت حساب های بانکی
  Public Const [RowDesc] As String = "RowDesc"     'varchar -- varchar(250)  توضیحات
  ''' <summary>
  ''' Audit columns: Insert_ writes InsertedBy, FDateInsert and FTimeInsert; both Update_ overloads
  ''' write the Updated* columns, the server date and RowUpdateVersion. InsertServerDateTime is not
  ''' in Insert_'s field list, so its value is left to the table.
  ''' </summary>
  Public Const [InsertedBy] As String = "InsertedBy"     'int -- int(4)  تاییدیه ورود اطلاعات
  Public Const [UpdatedBy] As String = "UpdatedBy"     'int -- int(4)  تاییدیه به روز رسانی
  Public Const [FDateInsert] As String = "FDateInsert"     'varchar -- varchar(10)  تاریخ ورود اطلاعات
  Public Const [FDateUpdate] As String = "FDateUpdate"     'varchar -- varchar(10)  تاریخ به روز رسانی
  Public Const [FTimeInsert] As String = "FTimeInsert"     'varchar -- varchar(8)  زمان ورود اطلاعات
  Public Const [FTimeUpdate] As String = "FTimeUpdate"     'varchar -- varchar(8)  زمان به روز رسانی
  Public Const [InsertServerDateTime] As String = "InsertServerDateTime"     'datetime -- datetime(8)  تاریخ ورود اطلاعات بر اساس تقویم میلادی سمت سرور
  Public Const [UpdateServerDateTime] As String = "UpdateServerDateTime"     'datetime -- datetime(8)  تاریخ به روز رسانی بر اساس تقویم میلادی سمت سرور
  Public Const [RowUpdateVersion] As String = "RowUpdateVersion"     'int -- int(4)  نسخه به روز رسانی سطر
  ''' <summary>
  ''' Written once by Insert_; neither Update_ overload includes it.
  ''' </summary>
  Public Const [UniqueIdentifierValue] As String = "UniqueIdentifierValue"

#End Region


#Region " Class Variables "

  ''' <summary>
  ''' توانایی ارتباط با پایگاه داده در سطح خارج از کلاس، از طریق خود کلاس فراخوان 
  ''' این طریق ارجح است، زیرا یک ارتباط با پایگاه داده تولید کرده و می توان تعدادی از کلاسها را از طریق اتصال به پایگاه داده فراخوان را توسط همین اتصال ایجاد کرده و انجام عملیات بر روی پایگاه داده را انجام داد
  ''' </summary>
  ''' <remarks></remarks>
  Private Transaction_ As SqlTransaction
  ''' <summary>
  ''' Must be a transaction begun on Connection_, or Nothing. Insert_, Update_ and Delete_ attach
  ''' both to their commands, and ADO.NET rejects a command whose connection has a pending
  ''' transaction other than the one assigned.
  ''' </summary>
  Public Property Transaction() As SqlTransaction
    Set(ByVal value As SqlTransaction)
      Transaction_ = value
    End Set
    Get
      Return Transaction_
    End Get
  End Property

  ''' <summary>
  ''' توانایی ارتباط با پایگاه داده در سطح خارج از کلاس، از طریق خود کلاس فراخوان
  ''' یک ارتباط از طریق کلاس تولید کننده، به کلاس برگردانده می شود که توسط آن می شود علاوه بر انجام عملیات بر روی این کلاس از طریق این ارتباط، عملیاتی بر روی کل پایگاه داده نیز انجام داد
  ''' </summary>
  ''' <remarks></remarks>
  Private Connection_ As SqlConnection
  ''' <summary>
  ''' Must already be open when a write method runs; the write methods never open or close it, so
  ''' its lifetime belongs to the caller. The select methods ignore it.
  ''' </summary>
  Public Property Connection() As SqlConnection
    Set(ByVal value As SqlConnection)
      Connection_ = value
    End Set
    Get
      Return Connection_
    End Get
  End Property

#End Region


#Region " Class Constructor Code "

  ''' <summary></summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub

  ''' <summary>
  ''' Leaves Connection_ and Transaction_ as Nothing. That is enough for the select, getter and Can*
  ''' methods, but a write then fails in ExecuteNonQuery for lack of a connection and reports it
  ''' through Err_ with a False result.
  ''' </summary>
  Public Sub New()

  End Sub

#End Region

#Region " SQL Insert "

  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Insert_(ByVal TR_Fix_ChequeType_ID_ As Integer, _
                          ByVal TR_GuarantyType_ID_ As Object, _
                          ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                          ByVal GN_Person_ID_ As Long, _
                          ByVal TR_Coffer_ID_ As Long, _
                          ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction, _
                          ByVal Tot_ As Decimal, _
                          ByVal Babat_ As String, _
                          ByVal FDate1_ As String, _
                          ByVal FDate2_ As String, _
                          ByVal BankName_ As String, _
                          ByVal ShobeName_ As String, _
                          ByVal BankAccountNo_ As String, _
                          ByVal Serial_ As String, _
                          ByVal BN_Account_ID_ As Object, _
                          ByVal RowDesc_ As String, _
                          ByVal UniqueIdentifierValue_ As String) As Boolean

    ' Becomes True only when the INSERT reports affected rows; on False the caller reads Err_ for
    ' the reason.
    Dim Result As Boolean = False
    ' Created up front so the Finally block always has a command to dispose, even when an
    ' exception occurs before SQL_Builder returns its own command.
    Dim ExecutedQuery As New SqlCommand

    Try
      ' Optional foreign keys use -1 for "none": TR_GuarantyType_ID_ = -1 is replaced by DBNull so
      ' the column is stored as NULL, while 7 is stored as 7.
      If TR_GuarantyType_ID_ = -1 Then
        TR_GuarantyType_ID_ = System.DBNull.Value
      End If
      If TR_GuarantyTypeObverse_ID_ = -1 Then
        TR_GuarantyTypeObverse_ID_ = System.DBNull.Value
      End If
      ' BN_Account_ID gets the same -1 to NULL mapping; a row that keeps a non-NULL value is later
      ' treated as bank-generated by CanEdit and CanDelete.
      If BN_Account_ID_ = -1 Then
        BN_Account_ID_ = System.DBNull.Value
      End If

      'GN_Company_ID
      Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID


      'InsertedBy
      Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
      'FDateInsert
      Dim FDateInsert_ As String = strFarsiDate
      'FTimeInsert
      Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
      '==============================================================================
      Dim Fields() As Object = {GN_Company_ID, _
                                GN_Person_ID, _
                                TR_Coffer_ID, _
                                TR_Fix_ChequeRecAction_ID, _
                                Tot, _
                                Babat, _
                                FDate1, _
                                FDate2, _
                                TR_Fix_ChequeType_ID, _
                                TR_GuarantyType_ID, _
                                TR_GuarantyTypeObverse_ID, _
                                BankName, _
                                ShobeName, _
                                BankAccountNo, _
                                Serial, _
                                BN_Account_ID, _
                                RowDesc, _
                                UniqueIdentifierValue, _
                                InsertedBy, _
                                FDateInsert, _
                                FTimeInsert}
      ' Each entry is the value for the Fields entry at the same position, 21 each; e.g. the tenth
      ' field, TR_GuarantyType_ID, takes the tenth value, TR_GuarantyType_ID_. Adding a column to
      ' one array without the other shifts every later value into the wrong column. Company, user,
      ' Farsi date and formatted time come from session state rather than from parameters.
      Dim Values() As Object = {GN_Company_ID_, _
                                GN_Person_ID_, _
                                TR_Coffer_ID_, _
                                TR_Fix_ChequeRecAction_ID_, _
                                Tot_, _
                                Babat_, _
                                FDate1_, _
                                FDate2_, _
                                TR_Fix_ChequeType_ID_, _
                                TR_GuarantyType_ID_, _
                                TR_GuarantyTypeObverse_ID_, _
                                BankName_, _
                                ShobeName_, _
                                BankAccountNo_, _
                                Serial_, _
                                BN_Account_ID_, _
                                RowDesc_, _
                                UniqueIdentifierValue_, _
                                InsertedBy_, _
                                FDateInsert_, _
                                FTimeInsert_}
      '==============================================================================
      ExecutedQuery = SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)

      ' With Transaction_ set, the new row commits or rolls back together with the rest of the
      ' caller's work on that transaction.
      With ExecutedQuery
        .Connection = Connection_
        .Transaction = Transaction_
        Dim NumOfEffected_Rows_ As Integer = ExecutedQuery.ExecuteNonQuery
        ' Any count above zero is success; a count of 0 gives False with Err_ left as it was.
        If NumOfEffected_Rows_ > 0 Then
          Result = True
        End If
      End With

    Catch Sql_Exp As SqlException
      ' SQL errors keep the server message and an ErrNumber made of Err.Number, a slash and the
      ' exception's ErrorCode, e.g. Err.Number 5 and ErrorCode -1 give "5/-1".
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Insert_"
      End With
    Catch Exp As Exception
      ' Other exceptions, such as a command with no open connection, land here; the VB Err object
      ' reflects the caught exception, so its Description and Number are recorded.
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Insert_"
      End With
    Finally
      ' Disposes only the command; the connection and transaction belong to the caller and stay
      ' untouched.
      ExecutedQuery.Dispose()
    End Try
    ' Exceptions never leave the method: failure shows only as False plus the contents of Err_.
    Return Result
  End Function

#End Region

#Region " SQL Update "

  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Update_(ByVal RowID_ As Long, _
                          ByVal TR_Fix_ChequeType_ID_ As Integer, _
                          ByVal TR_GuarantyType_ID_ As Object, _
                          ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                          ByVal GN_Person_ID_ As Long, _
                          ByVal TR_Coffer_ID_ As Long, _
                          ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction, _
                          ByVal Tot_ As Decimal, _
                          ByVal Babat_ As String, _
                          ByVal FDate1_ As String, _
                          ByVal FDate2_ As String, _
                          ByVal BankName_ As String, _
                          ByVal ShobeName_ As String, _
                          ByVal BankAccountNo_ As String, _
                          ByVal Serial_ As String, _
                          ByVal RowDesc_ As String) As Boolean
    ' Rewrites every editable column of one row by RowID. GN_Company_ID, BN_Account_ID,
    ' UniqueIdentifierValue and the insert audit columns are not in the field list, so they keep
    ' their inserted values.
    Dim Result As Boolean = False
    Dim ExecutedQuery As New SqlCommand
    Try
      ' Same -1 to NULL mapping as Insert_, applied to the two guaranty references only.
      If TR_GuarantyType_ID_ = -1 Then
        TR_GuarantyType_ID_ = System.DBNull.Value
      End If
      If TR_GuarantyTypeObverse_ID_ = -1 Then
        TR_GuarantyTypeObverse_ID_ = System.DBNull.Value
      End If

      'UpdatedBy
      Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
      'FDateUpdate
      Dim FDateUpdate_ As String = strFarsiDate
      'FTimeUpdate
      Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
      'UpdateServerDateTime
      Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
      'RowUpdateVersion
      Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
      '==============================================================================
      Dim Fields() As Object = {GN_Person_ID, _
                                TR_Coffer_ID, _
                                TR_Fix_ChequeRecAction_ID, _
                                Tot, _
                                Babat, _
                                FDate1, _
                                FDate2, _
                                TR_Fix_ChequeType_ID, _
                                TR_GuarantyType_ID, _
                                TR_GuarantyTypeObverse_ID, _
                                BankName, _
                                ShobeName, _
                                BankAccountNo, _
                                Serial, _
                                RowDesc, _
                                UpdatedBy, _
                                FDateUpdate, _
                                FTimeUpdate, _
                                UpdateServerDateTime, _
                                RowUpdateVersion}
      ' Matched to Fields by position, 20 each. Unlike the other values, the last two hold the
      ' marked texts GETDATE() and (RowUpdateVersion + 1) rather than client-side values, so the
      ' timestamp is the server's clock and the version follows the stored one, e.g. 3 becomes 4.
      Dim Values() As Object = {GN_Person_ID_, _
                                TR_Coffer_ID_, _
                                TR_Fix_ChequeRecAction_ID_, _
                                Tot_, _
                                Babat_, _
                                FDate1_, _
                                FDate2_, _
                                TR_Fix_ChequeType_ID_, _
                                TR_GuarantyType_ID_, _
                                TR_GuarantyTypeObverse_ID_, _
                                BankName_, _
                                ShobeName_, _
                                BankAccountNo_, _
                                Serial_, _
                                RowDesc_, _
                                UpdatedBy_, _
                                FDateUpdate_, _
                                FTimeUpdate_, _
                                UpdateServerDateTime_, _
                                RowUpdateVersion_}
      '==============================================================================
      ExecutedQuery = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")

      ' The WHERE text given to the builder names @RowID, and this is the only place it is bound;
      ' without the parameter the server rejects the statement.
      With ExecutedQuery
        .Connection = Connection_
        .Transaction = Transaction_
        .Parameters.AddWithValue("@RowID", RowID_)
        ' A RowID that matches nothing gives 0 affected rows and therefore False, with no entry in
        ' Err_.
        Dim NumOfEffected_Rows_ As Integer = ExecutedQuery.ExecuteNonQuery
        If NumOfEffected_Rows_ > 0 Then
          Result = True
        End If
      End With

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Finally
      ExecutedQuery.Dispose()
    End Try
    Return Result
  End Function
  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Update_(ByVal RowID_ As Long, _
                          ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction) As Boolean
    ' Narrow update: changes only TR_Fix_ChequeRecAction_ID plus the update audit columns, leaving
    ' amount, dates and cheque details as stored.
    Dim Result As Boolean = False
    Dim ExecutedQuery As New SqlCommand

    Try
      'UpdatedBy
      Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
      'FDateUpdate
      Dim FDateUpdate_ As String = strFarsiDate
      'FTimeUpdate
      Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
      'UpdateServerDateTime
      Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
      'RowUpdateVersion
      Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
      '==============================================================================
      Dim Fields() As Object = {TR_Fix_ChequeRecAction_ID, _
                                UpdatedBy, _
                                FDateUpdate, _
                                FTimeUpdate, _
                                UpdateServerDateTime, _
                                RowUpdateVersion}
      ' Six fields and six values matched by position; the two marked expressions behave as in the
      ' full Update_.
      Dim Values() As Object = {TR_Fix_ChequeRecAction_ID_, _
                                UpdatedBy_, _
                                FDateUpdate_, _
                                FTimeUpdate_, _
                                UpdateServerDateTime_, _
                                RowUpdateVersion_}
      '==============================================================================
      ExecutedQuery = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")

      With ExecutedQuery
        .Connection = Connection_
        .Transaction = Transaction_
        .Parameters.AddWithValue("@RowID", RowID_)
        Dim NumOfEffected_Rows_ As Integer = ExecutedQuery.ExecuteNonQuery
        If NumOfEffected_Rows_ > 0 Then
          Result = True
        End If
      End With

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Finally
      ExecutedQuery.Dispose()
    End Try
    Return Result
  End Function
#End Region

#Region " SQL Delete "

  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function [Delete_](ByVal RowID_ As Long) As Boolean
    ' Deletes one row by RowID. The key goes to SQL_Builder as a Fields/Values pair, not as a
    ' WHERE string, so no parameter is bound here. CanDelete's rules are not applied inside this
    ' method; it runs whatever the caller asks.
    Dim Result As Boolean = False
    Dim ExecutedQuery As New SqlCommand
    Try
      Dim Fields() As Object = {RowID}
      Dim Values() As Object = {RowID_}

      ExecutedQuery = SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)

      With ExecutedQuery
        .Connection = Connection_
        .Transaction = Transaction_
        ' With no matching row the count is 0 and the result False, with Err_ unchanged.
        Dim NumOfEffected_Rows_ As Integer = ExecutedQuery.ExecuteNonQuery
        If NumOfEffected_Rows_ > 0 Then
          Result = True
        End If
      End With
    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Delete_"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Delete_"
      End With
    Finally
      ExecutedQuery.Dispose()
    End Try
    Return Result
  End Function

#End Region

#Region " SQL Select "

  ''' <summary></summary>
  ''' <returns>یک سطر از این جدول</returns>
  ''' <remarks></remarks>
  Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

    ' Reads all columns of one row on a fresh connection from PublicVariables.CnString rather than
    ' Connection_, so it runs outside any caller transaction and does not filter by company.
    Dim ReturnDataSet As New DataSet
    Dim Da As New SqlDataAdapter
    Dim Connection As New SqlConnection(PublicVariables.CnString)
    Dim ExecutedQuery As New SqlCommand

    Try
      Connection.Open()
      ' The builder receives the WHERE text containing @RowID; the value is bound on the command
      ' just below.
      ExecutedQuery = SQL_Builder.Build_SelectAll_Command(TableName_, "[RowID] = @RowID")

      With ExecutedQuery
        .Connection = Connection
        .Parameters.AddWithValue("@RowID", RowID_)
      End With

      Da.SelectCommand = ExecutedQuery
      ' Fill adds Tables(0) with the result's columns even when no row matches, so a missing RowID
      ' yields a table with zero rows.
      Da.Fill(ReturnDataSet)

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
    Finally
      ExecutedQuery.Dispose()
      Da.Dispose()
      ' Close is called only when Open had succeeded, so a failed Open does not trigger a second
      ' error here.
      If Connection.State = ConnectionState.Open Then
        Connection.Close()
      End If
    End Try
    ' Tables.Count is 0 only when Fill never ran, e.g. after an exception; this method therefore
    ' never returns Nothing, and callers test Rows.Count.
    If ReturnDataSet.Tables.Count = 0 Then
      Return New DataTable
    End If
    Return ReturnDataSet.Tables(0)

  End Function

  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Select_All(ByVal TR_Fix_ChequeType_ID_ As Enums.TR_Fix_ChequeType, _
                             ByVal GN_Person_ID_ As Long, _
                             ByVal TR_Fix_ChequeRecAction_IDs_ As String, _
                             ByVal FDate_FieldName_ As String, _
                             ByVal FDate1_ As String, _
                             ByVal FDate2_ As String, _
                             ByVal OnlyShow_With_BN_Account_ID_ As Boolean, _
                             ByVal Where_ As String) As DataTable

    ' Lists the current company's rows of one cheque type whose chosen date column falls in a
    ' range, with display names joined in from coffers, persons, lookup tables, bank accounts and
    ' users.
    Dim ReturnDataSet As New DataSet
    Dim Da As New SqlDataAdapter
    Dim Connection As New SqlConnection(PublicVariables.CnString)
    Dim ExecutedQuery As New SqlCommand

    Try
      Dim Query As String = ""
      ' The inner query adds *_N, *_C and StatusName columns beside A.*; every join is LEFT, so a
      ' row with a NULL or dangling reference still appears, with NULL display columns.
      Query &= "SELECT A.*" & vbCrLf
      Query &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
      Query &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
      Query &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
      Query &= ",FCRA.StatusName" & vbCrLf
      Query &= ",FCT.RowName AS TR_Fix_ChequeType_ID_N " & vbCrLf
      Query &= ",FGT.RowName AS TR_GuarantyType_ID_N " & vbCrLf
      Query &= ",FGTO.RowName AS TR_GuarantyTypeObverse_ID_N " & vbCrLf
      Query &= vbCrLf
      Query &= ",BNA.AccountNo AS BN_Account_AccountNo" & vbCrLf
      Query &= ",U1.RowName AS InsertedBy_N" & vbCrLf
      Query &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
      Query &= "FROM TR_ChequeRecH A " & vbCrLf
      Query &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
      Query &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_Fix_ChequeType FCT ON A.TR_Fix_ChequeType_ID = FCT.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_GuarantyType FGT ON A.TR_GuarantyType_ID = FGT.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_GuarantyTypeObverse FGTO ON A.TR_GuarantyTypeObverse_ID = FGTO.RowID" & vbCrLf
      Query &= "LEFT JOIN BN_Account BNA ON A.BN_Account_ID = BNA.RowID" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
      Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
      Query &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf
      ' A column name cannot be a parameter, so the caller's name is bracket-quoted with ]
      ' doubled: "FDate2" gives A.[FDate2], and "x]y" gives A.[x]]y]. BETWEEN includes both
      ' bounds.
      Query &= "AND (A.[" & Replace(FDate_FieldName_, "]", "]]") & "] BETWEEN @FDate1 AND @FDate2)" & vbCrLf

      ' An empty or all-space list adds no action filter. Otherwise every character except digits,
      ' commas and spaces is removed before splicing, e.g. "2, 5;" becomes "2, 5" and the clause
      ' reads IN(2, 5).
      If TR_Fix_ChequeRecAction_IDs_.Trim.Length > 0 Then
        Query &= "AND (A.TR_Fix_ChequeRecAction_ID IN(" & System.Text.RegularExpressions.Regex.Replace(TR_Fix_ChequeRecAction_IDs_, "[^0-9, ]", "") & ") )" & vbCrLf
      End If

      ' -1 or any other negative value means all persons; @GN_Person_ID is still bound below when
      ' this clause is absent, and SQL Server accepts an unused parameter.
      If GN_Person_ID_ > -1 Then
        Query &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
      End If

      ' True keeps only rows carrying a bank account reference; False applies no condition on that
      ' column.
      If OnlyShow_With_BN_Account_ID_ = True Then
        Query &= "AND (A.BN_Account_ID IS NOT NULL) " & vbCrLf
      End If

      Query &= vbCrLf


      Dim FinalQuery As String = ""

      ' READ UNCOMMITTED lets the list read without waiting on rows locked by open transactions,
      ' at the cost of possibly showing changes that are later rolled back.
      FinalQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      FinalQuery &= "SELECT * FROM " & vbCrLf
      ' Wrapping the query as derived table Q lets Where_ refer to computed aliases such as
      ' GN_Person_ID_N, and WHERE (1=1) lets Where_ be empty or start with AND, e.g. "AND Tot >
      ' 0".
      FinalQuery &= "(" & Query & ")Q" & vbCrLf
      FinalQuery &= "WHERE (1=1) " & vbCrLf
      FinalQuery &= Where_ & vbCrLf

      FinalQuery &= vbCrLf


      Connection.Open()
      With ExecutedQuery
        .Connection = Connection
        .CommandType = CommandType.Text
        .CommandText = FinalQuery
        ' Company comes from session state; since its filter sits in the inner query, the outer
        ' Where_ can narrow the result but cannot reach other companies' rows.
        .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
        .Parameters.AddWithValue("@FDate1", FDate1_)
        .Parameters.AddWithValue("@FDate2", FDate2_)
        .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
      End With

      Da.SelectCommand = ExecutedQuery
      ' Fill runs the SET statement and the SELECT as one batch; the SET returns no rows, so the
      ' SELECT's result becomes Tables(0).
      Da.Fill(ReturnDataSet)

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
    Finally
      ExecutedQuery.Dispose()
      Da.Dispose()
      If Connection.State = ConnectionState.Open Then
        Connection.Close()
      End If
    End Try
    If ReturnDataSet.Tables.Count = 0 Then
      Return New DataTable
    End If
    Return ReturnDataSet.Tables(0)

  End Function

  Public Function Select_For_Operation(ByVal TR_Fix_ChequeType_ID_ As Enums.TR_Fix_ChequeType, _
                                       ByVal TR_Fix_ChequeRecAction_IDs_ As String, _
                                       ByVal Where_ As String) As DataTable

    ' Same shape as Select_All without the date, person and bank-account filters and without the
    ' cheque type, guaranty and bank account columns; only company, cheque type and the optional
    ' action ID list restrict the inner query.
    Dim ReturnDataSet As New DataSet
    Dim Da As New SqlDataAdapter
    Dim Connection As New SqlConnection(PublicVariables.CnString)
    Dim ExecutedQuery As New SqlCommand

    Try
      Dim Query As String = ""
      Query &= "SELECT A.*" & vbCrLf
      Query &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
      Query &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
      Query &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
      Query &= ",FCRA.StatusName" & vbCrLf
      Query &= ",U1.RowName AS InsertedBy_N" & vbCrLf
      Query &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
      Query &= "FROM TR_ChequeRecH A " & vbCrLf
      Query &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
      Query &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
      Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
      Query &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf

      If TR_Fix_ChequeRecAction_IDs_.Trim.Length > 0 Then
        ' Same digit, comma and space filter as in Select_All, e.g. "1,3" gives IN(1,3).
        Query &= "AND (A.TR_Fix_ChequeRecAction_ID IN(" & System.Text.RegularExpressions.Regex.Replace(TR_Fix_ChequeRecAction_IDs_, "[^0-9, ]", "") & ") )" & vbCrLf
      End If

      Query &= vbCrLf


      Dim FinalQuery As String = ""

      FinalQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      FinalQuery &= "SELECT * FROM " & vbCrLf
      FinalQuery &= "(" & Query & ")Q" & vbCrLf
      FinalQuery &= "WHERE (1=1) " & vbCrLf
      FinalQuery &= Where_ & vbCrLf

      FinalQuery &= vbCrLf


      Connection.Open()
      With ExecutedQuery
        .Connection = Connection
        .CommandType = CommandType.Text
        .CommandText = FinalQuery
        .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
      End With

      Da.SelectCommand = ExecutedQuery
      Da.Fill(ReturnDataSet)

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_For_Operation"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_For_Operation"
      End With
    Finally
      ExecutedQuery.Dispose()
      Da.Dispose()
      If Connection.State = ConnectionState.Open Then
        Connection.Close()
      End If
    End Try
    If ReturnDataSet.Tables.Count = 0 Then
      Return New DataTable
    End If
    Return ReturnDataSet.Tables(0)

  End Function

  ''' <summary></summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable

    ' Lists this company's rows that have no matching accounting document line yet, excluding rows
    ' with a bank account and rows whose joined detail row already carries a TR_RecPayH_ID.
    Dim ReturnDataSet As New DataSet
    Dim Da As New SqlDataAdapter
    Dim Connection As New SqlConnection(PublicVariables.CnString)
    Dim ExecutedQuery As New SqlCommand

    Try
      Dim Query As String = ""
      Query &= "SELECT A.*" & vbCrLf
      Query &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
      Query &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
      Query &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
      Query &= ",FCRA.StatusName" & vbCrLf
      Query &= vbCrLf
      Query &= ",DD.AC_DocH_ID " & vbCrLf
      Query &= ",DH.DocNo" & vbCrLf
      Query &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
      Query &= ",DH.AC_FinancialYear_ID" & vbCrLf
      Query &= ",U1.RowName AS InsertedBy_N" & vbCrLf
      Query &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
      Query &= "FROM TR_ChequeRecH A " & vbCrLf
      Query &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
      Query &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
      Query &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
      ' Joins only those TR_ChequeRecD rows of the header whose action ID is 1; the WHERE below
      ' then drops headers where such a row has a TR_RecPayH_ID.
      Query &= "LEFT JOIN TR_ChequeRecD CRD ON A.RowID = CRD.TR_ChequeRecH_ID AND CRD.TR_Fix_ChequeRecAction_ID = 1" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
      Query &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

      ' Document lines match on AutoDocID = header RowID plus fixed AC_Fix_AutoDoc_ID and
      ' AutoDoc_Recognition values; the later WHERE (DD.RowID IS NULL) turns this LEFT JOIN into a
      ' "no such line" test, so a row leaves the list once a matching line exists.
      Query &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 3 AND DD.AutoDoc_Recognition = 1" & vbCrLf
      Query &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
      Query &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf

      Query &= "WHERE (DD.RowID IS NULL)" & vbCrLf
      Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
      Query &= "AND (CRD.TR_RecPayH_ID IS NULL)" & vbCrLf
      Query &= "AND (A.BN_Account_ID IS NULL)" & vbCrLf
      Query &= vbCrLf


      Dim FinalQuery As String = ""

      FinalQuery &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      FinalQuery &= "SELECT * FROM " & vbCrLf
      FinalQuery &= "(" & Query & ")Q" & vbCrLf
      FinalQuery &= "WHERE (1=1) " & vbCrLf
      FinalQuery &= Where_ & vbCrLf

      FinalQuery &= vbCrLf


      Connection.Open()
      With ExecutedQuery
        .Connection = Connection
        .CommandType = CommandType.Text
        .CommandText = FinalQuery
        ' Only @GN_Company_ID is bound; the fixed filters are literal text and Where_ is appended
        ' to the outer query as text.
        .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
      End With

      Da.SelectCommand = ExecutedQuery
      Da.Fill(ReturnDataSet)

    Catch Sql_Exp As SqlException
      With Err_
        .ErrDesc = Sql_Exp.Message
        .ErrNumber = Err.Number & "/" & Sql_Exp.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
      End With
    Catch Exp As Exception
      With Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
      End With
    Finally
      ExecutedQuery.Dispose()
      Da.Dispose()
      If Connection.State = ConnectionState.Open Then
        Connection.Close()
      End If
    End Try
    If ReturnDataSet.Tables.Count = 0 Then
      Return New DataTable
    End If
    Return ReturnDataSet.Tables(0)

  End Function


#End Region



#Region " Get Fields "

  Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
    ' Returns -1 when nothing is found. It asks TR_ChequeRecD.Get_Min_RowID for a detail row ID
    ' using this header's RowID, reads that row and returns its TR_RecPayH_ID, with -1 given to
    ' GetNumericValue as the fallback.
    Dim Result As Long = -1

    Dim TR_ChequeRecD As New TR_ChequeRecD

    Dim Tbl As DataTable = TR_ChequeRecD.Select_By_RowID(TR_ChequeRecD.Get_Min_RowID(RowID_))

    If Tbl.Rows.Count > 0 Then
      Result = CLng(GetNumericValue(Tbl.Rows(0).Item("TR_RecPayH_ID"), -1))
    End If
    Return Result
  End Function

  ''' <summary>
  ''' Decimal.Zero when the row is missing, and zero is also the GetNumericValue fallback, so
  ''' callers cannot tell a missing row from a zero amount.
  ''' </summary>
  Public Function Get_Tot(ByVal RowID_ As Long) As Decimal
    Dim Result As Decimal = Decimal.Zero
    Dim Tbl As DataTable = Select_By_RowID(RowID_)
    If Tbl.Rows.Count > 0 Then
      Result = GetNumericValue(Tbl.Rows(0).Item(Tot), Decimal.Zero)
    End If
    Return Result
  End Function

  ''' <summary>
  ''' -1 means the row is missing or its BN_Account_ID reads as -1 through the GetNumericValue
  ''' fallback; CanEdit and CanDelete treat any other value as a bank-generated row.
  ''' </summary>
  Public Function Get_BN_Account_ID(ByVal RowID_ As Long) As Long
    Dim Result As Long = -1
    Dim Tbl As DataTable = Select_By_RowID(RowID_)
    If Tbl.Rows.Count > 0 Then
      Result = CLng(GetNumericValue(Tbl.Rows(0).Item(BN_Account_ID), -1))
    End If
    Return Result
  End Function

#End Region

#Region " Shared Code "

  Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
    ' Applies the edit rules in order and stops at the first failure: the row must exist, must
    ' have no bank account, must have a detail count of at most one, and any accounting document
    ' made for it must be unlocked and in the current financial year. Err_ is cleared first, and
    ' each failure leaves its message there.
    Dim Result As Boolean = False
    Err_.ClearErr()
    Dim TR_ChequeRecH As New TR_ChequeRecH

    Dim Tbl As DataTable = TR_ChequeRecH.Select_By_RowID(RowID_)

    If Tbl.Rows.Count <= 0 Then
      Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
    ElseIf Get_BN_Account_ID(RowID_) <> -1 Then
      Err_.ErrDesc = "برگه انتخاب شده بصورت اتوماتیک از طریق سیستم بانکداری تولید شده است، امکان ویرایش وجود ندارد"
    Else

      Dim TR_ChequeRecD As New TR_ChequeRecD

      ' A count of 0 or 1 passes; 2 or more blocks the edit with the "operations performed"
      ' message.
      If TR_ChequeRecD.Get_Count_RowID(RowID_) > 1 Then
        Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد"
      Else
        Dim AC_DocD As New Accounting.AC_DocD
        Dim AC_DocH As New Accounting.AC_DocH
        ' Finds the accounting document header recorded for this row under the TR_ChequeRecH
        ' auto-document kind; -1 means none, and then the lock and year checks are skipped.
        Dim AC_DocH_ID As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecH, RowID_)

        If AC_DocH_ID <> -1 Then
          Dim Tblx As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
          ' Stays -1 if the document header cannot be read, so unless the current year's RowID is
          ' also -1, that case fails the year check below.
          Dim AC_FinancialYear_ID As Long = -1
          If Tblx.Rows.Count > 0 Then
            AC_FinancialYear_ID = GetNumericValue(Tblx.Rows(0)("AC_FinancialYear_ID"), -1)
          End If
          ' A locked document blocks the change even when it is in the current year; GoTo A jumps
          ' past Result = True straight to the message handling.
          If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.TR_ChequeRecH, AC_DocH_ID, False) Then
            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
            GoTo A

          ElseIf AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
            GoTo A
          End If
        End If

        'اگر به چکی سند زده شده اما تایید نشده باشد که فقط خودش می رود پس همان اول ارور می دهد
        'حال تایید شده یا نشده، سند خنثی شده باشد یا نه ما واقعا نیاز به تشخیص نداریم
        Result = True
      End If
    End If
' Shared exit for every path: the message is shown only when the check failed and the caller asked
' for it, so IsShowErrMsg_ = False lets callers test silently and read Err_ themselves.
A:
    If Result = False And IsShowErrMsg_ = True Then
      Err_.MsgErr()
    End If

    Return Result
  End Function

  Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
    ' Same rule chain as CanEdit with delete wording in the messages; the two methods match line
    ' for line, so a rule change has to be made in both.
    Dim Result As Boolean = False
    Err_.ClearErr()
    Dim TR_ChequeRecH As New TR_ChequeRecH

    Dim Tbl As DataTable = TR_ChequeRecH.Select_By_RowID(RowID_)

    If Tbl.Rows.Count <= 0 Then
      Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
    ElseIf Get_BN_Account_ID(RowID_) <> -1 Then
      Err_.ErrDesc = "برگه انتخاب شده بصورت اتوماتیک از طریق سیستم بانکداری تولید شده است، امکان حذف وجود ندارد"
    Else

      Dim TR_ChequeRecD As New TR_ChequeRecD

      If TR_ChequeRecD.Get_Count_RowID(RowID_) > 1 Then
        Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
      Else

        Dim AC_DocD As New Accounting.AC_DocD
        Dim AC_DocH As New Accounting.AC_DocH
        Dim AC_DocH_ID As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.TR_ChequeRecH, RowID_)

        If AC_DocH_ID <> -1 Then
          Dim Tblx As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
          Dim AC_FinancialYear_ID As Long = -1
          If Tblx.Rows.Count > 0 Then
            AC_FinancialYear_ID = GetNumericValue(Tblx.Rows(0)("AC_FinancialYear_ID"), -1)
          End If
          If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.TR_ChequeRecH, AC_DocH_ID, False) Then
            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
            GoTo A

          ElseIf AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
            GoTo A
          End If
        End If

        'اگر به چکی سند زده شده اما تایید نشده باشد که فقط خودش می رود پس همان اول ارور می دهد
        'حال تایید شده یا نشده، سند خنثی شده باشد یا نه ما واقعا نیاز به تشخیص نداریم
        Result = True
      End If
    End If
A:
    If Result = False And IsShowErrMsg_ = True Then
      Err_.MsgErr()
    End If

    Return Result
  End Function

  Public Function CanDelete_With_BN_Account_ID(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
    ' Variant of CanDelete without the bank-account refusal; the accounting document is looked up
    ' under the BN_Account_Tafsili auto-document kind instead of TR_ChequeRecH.
    Dim Result As Boolean = False
    Err_.ClearErr()
    Dim TR_ChequeRecH As New TR_ChequeRecH

    Dim Tbl As DataTable = TR_ChequeRecH.Select_By_RowID(RowID_)

    If Tbl.Rows.Count <= 0 Then
      Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
    Else

      Dim TR_ChequeRecD As New TR_ChequeRecD

      If TR_ChequeRecD.Get_Count_RowID(RowID_) > 1 Then
        Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
      Else

        Dim AC_DocD As New Accounting.AC_DocD
        Dim AC_DocH As New Accounting.AC_DocH
        ' -1 means no document of that kind exists for this RowID, and the row may then be deleted
        ' once the detail count has passed.
        Dim AC_DocH_ID As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.BN_Account_Tafsili, RowID_)

        If AC_DocH_ID <> -1 Then
          Dim Tblx As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID)
          Dim AC_FinancialYear_ID As Long = -1
          If Tblx.Rows.Count > 0 Then
            AC_FinancialYear_ID = GetNumericValue(Tblx.Rows(0)("AC_FinancialYear_ID"), -1)
          End If
          If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.TR_ChequeRecH, AC_DocH_ID, False) Then
            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
            GoTo A

          ElseIf AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
            GoTo A
          End If
        End If

        'اگر به چکی سند زده شده اما تایید نشده باشد که فقط خودش می رود پس همان اول ارور می دهد
        'حال تایید شده یا نشده، سند خنثی شده باشد یا نه ما واقعا نیاز به تشخیص نداریم
        Result = True
      End If
    End If
A:
    If Result = False And IsShowErrMsg_ = True Then
      Err_.MsgErr()
    End If

    Return Result
  End Function

#End Region

End Class
End Namespace
