' Data access for the CM_Good table of goods: column-name constants, insert, update and delete
' commands, and a set of read queries. Writes run on the Connection and Transaction the caller
' supplies through the constructor or the properties, so several writes can commit or roll back
' together. Reads open and close their own SqlConnection from CnString. Each data method wraps its
' work in Try, records the message, number and routine name in PublicVariables.Err_ when something
' throws, and returns a fallback (False, -1, an empty string or an empty table), so callers check
' the return value first and read Err_ after a failure. Insert, update and delete SQL comes from
' WelmeviaSQL.SQL_Builder, built from parallel column and value arrays; Select_All and the scalar
' lookups write their SQL text inline.
Imports System.Data.SqlClient


Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common


Imports ERP_DatabaseLayer.AccountingManagement.ChartCode_Levels
Namespace CommodityManagement


    ''' <summary>
    ''' Apart from constants, the only instance state is the connection and transaction pair, so one
    ''' instance can run several writes inside the same transaction.
    ''' </summary>
    Public Class CM_Good

        ''' <summary>
        ''' Joined with a method name to fill ErrRutine; for example, Insert_ records
        ''' "ERP_DatabaseLayer.CommodityManagement.CM_Good.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_Good."

#Region "DefaultSettings"

        ''' <summary>
        ''' Passed to every SQL_Builder call, and used as the name of the empty table that the
        ''' select methods return after a failure.
        ''' </summary>
        Public Const TableName_ As String = "CM_Good"
        ''' <summary>
        ''' These strings must match the table's column names exactly, because the Columns arrays
        ''' and the RowID filters send them to the builder as they are. Select_All and the lookup
        ''' queries spell column names inline, so a renamed column must be changed there as well.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const CM_GoodCategory_ID As String = "CM_GoodCategory_ID"
        Public Const CM_MeasureUnit_ID_Main As String = "CM_MeasureUnit_ID_Main"
        Public Const CM_MeasureUnit_ID_Default As String = "CM_MeasureUnit_ID_Default"
        Public Const CM_Fix_GoodType1_ID As String = "CM_Fix_GoodType1_ID"
        ' Values of CM_Fix_GoodType1_ID read by callers; 2 is a good made of components.
        Public Enum Const_CM_Fix_GoodType1
            Value02_IsMarkett = 2
        End Enum
        Public Const RowName As String = "RowName"
        Public Const RowNameEN As String = "RowNameEN"
        Public Const RowNameAlias As String = "RowNameAlias"
        Public Const CanPurchase As String = "CanPurchase"
        Public Const CanSale As String = "CanSale"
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
        

        ''' <summary>
        ''' Attached to every command built by Insert_, Update_ and Delete_. When Connection_ has an
        ''' open transaction, ADO.NET requires each command on it to carry that same transaction, so
        ''' this must be the transaction begun on Connection_.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        ''' <summary>
        ''' Used only by the write methods, which never open or close it, so the caller must open it
        ''' before calling them and close it afterwards.
        ''' </summary>
        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property
        ''' <summary>
        ''' Constructor for write work: the transaction and connection given here are the ones
        ''' Insert_, Update_ and Delete_ attach to their commands.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves the connection and transaction as Nothing. That is enough for the read methods,
        ''' which use CnString, but the Connection property must be set before any write method is
        ''' called.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Adds one good for the current company and user, and returns True once the command has
        ''' run without throwing. It does not return the new RowID. For each of the three Object ID
        ''' arguments, passing -1 stores NULL in that column.
        ''' </summary>
        Public Function Insert_( _
                        ByVal RowName_ As String, _
                        ByVal RowNameEN_ As String, _
                        ByVal RowNameAlias_ As String, _
                        ByVal CM_GoodCategory_ID_ As Object, _
                        ByVal CM_MeasureUnit_ID_Main_ As Object, _
                        ByVal CM_MeasureUnit_ID_Default_ As Object, _
                        ByVal CM_Fix_GoodType1_ID_ As Integer, _
                        ByVal CanPurchase_ As Boolean, _
                        ByVal CanSale_ As Boolean, _
                        ByVal RowDesc_ As String, _
                        ByVal UniqueIdentifierValue_ As String _
                        ) As Boolean
            Dim RetVal As Boolean = False

            Dim Cmd As New SqlCommand

            Try

                ' -1 is the "none chosen" marker. For example, a category of -1 is sent as DBNull
                ' and the column ends up NULL, while 7 is stored as 7.
                If CM_GoodCategory_ID_ = -1 Then
                    CM_GoodCategory_ID_ = DBNull.Value
                End If

                If CM_MeasureUnit_ID_Main_ = -1 Then
                    CM_MeasureUnit_ID_Main_ = DBNull.Value
                End If

                If CM_MeasureUnit_ID_Default_ = -1 Then
                    CM_MeasureUnit_ID_Default_ = DBNull.Value
                End If


                ' The company and the inserting user come from the current session, not from the
                ' arguments, so every insert is stamped with whoever is logged in.
                Dim _GN_Company_ID As Integer = CInt(CurrentCompanyInfo_.RowID)
                Dim _InsertedBy As Integer = CInt(CurrentUserInfo_.RowID)
                Dim _FDateInsert As String
                Dim _FTimeInsert As String

                ' The insert date and time are taken on the client machine and stored as strings.
                ' InsertServerDateTime is not in the column list, so this method does not set it.
                _FDateInsert = FarsiDate.strFarsiDate
                _FTimeInsert = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Columns and Values are paired by position: Columns(i) names the column that
                ' receives Values(i). Both arrays hold 15 entries, so a new column has to be added
                ' to both arrays at the same index.
                Dim Columns() As Object = { _
                                        GN_Company_ID, _
                                        RowName, _
                                        RowNameEN, _
                                        RowNameAlias, _
                                        CM_GoodCategory_ID, _
                                        CM_MeasureUnit_ID_Main, _
                                        CanPurchase, _
                                        CanSale, _
                                        CM_MeasureUnit_ID_Default, _
                                        CM_Fix_GoodType1_ID, _
                                        RowDesc, _
                                        UniqueIdentifierValue, _
                                        InsertedBy, _
                                        FDateInsert, _
                                        FTimeInsert _
                                        }
                Dim Values() As Object = { _
                                        _GN_Company_ID, _
                                        RowName_, _
                                        RowNameEN_, _
                                        RowNameAlias_, _
                                        CM_GoodCategory_ID_, _
                                        CM_MeasureUnit_ID_Main_, _
                                        CanPurchase_, _
                                        CanSale_, _
                                        CM_MeasureUnit_ID_Default_, _
                                        CM_Fix_GoodType1_ID_, _
                                        RowDesc_, _
                                        UniqueIdentifierValue_, _
                                        _InsertedBy, _
                                        _FDateInsert, _
                                        _FTimeInsert _
                                        }

                ' Build_Insert_Command returns the command that is actually run. Whichever command
                ' Cmd holds when the method ends is disposed in Finally.
                Cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)

                With Cmd

                    ' Running on the caller's connection and transaction lets the insert roll back
                    ' together with the caller's other writes. The timeout is 300 seconds.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                End With

                Cmd.ExecuteNonQuery()


                ' Set only after ExecuteNonQuery returns, so any exception leaves the result as
                ' False.
                RetVal = True

            Catch ex As SqlException

                ' For SQL errors, ErrNumber joins VB's Err.Number and the exception's ErrorCode
                ' with a slash, giving the caller both codes.
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Insert_"
                End With

            Catch ex As Exception

                ' Non-SQL failures, such as having no connection set, record only Err.Number and
                ' Err.Description.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Insert_"
                End With


            Finally

                ' Runs on both success and failure.
                Cmd.Dispose()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Rewrites the editable fields of one good, selected by RowID_. The company,
        ''' CM_Fix_GoodType1_ID, UniqueIdentifierValue and the insert audit columns are not in the
        ''' column list, so this method never changes them. The -1 marker for the ID arguments works
        ''' as in Insert_.
        ''' </summary>
        Public Function Update_( _
                        ByVal RowID_ As Long, _
                        ByVal RowName_ As String, _
                        ByVal RowNameEN_ As String, _
                        ByVal RowNameAlias_ As String, _
                        ByVal CM_GoodCategory_ID_ As Object, _
                        ByVal CM_MeasureUnit_ID_Main_ As Object, _
                        ByVal CM_MeasureUnit_ID_Default_ As Object, _
                        ByVal CanPurchase_ As Boolean, _
                        ByVal CanSale_ As Boolean, _
                        ByVal RowDesc_ As String, _
                        ByVal IsActive_ As Boolean _
                        ) As Boolean
            Dim RetVal As Boolean = False

            Dim Cmd As New SqlCommand

            Try

                ' Same convention as Insert_: -1 means no value, and the column is set to NULL.
                If CM_GoodCategory_ID_ = -1 Then
                    CM_GoodCategory_ID_ = DBNull.Value
                End If

                If CM_MeasureUnit_ID_Main_ = -1 Then
                    CM_MeasureUnit_ID_Main_ = DBNull.Value
                End If

                If CM_MeasureUnit_ID_Default_ = -1 Then
                    CM_MeasureUnit_ID_Default_ = DBNull.Value
                End If

                ' The updating user, date and time come from the session and the client clock,
                ' just as in Insert_.
                Dim _UpdatedBy As Integer = CInt(CurrentUserInfo_.RowID)
                Dim _FDateUpdate As String
                Dim _FTimeUpdate As String
                Dim _UpdateServerDateTime As String
                Dim _RowUpdateVersion As String

                _FDateUpdate = FarsiDate.strFarsiDate
                _FTimeUpdate = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Unlike the other entries, these two values are SQL expressions marked with the
                ' <<Sql_Keyword>> prefix. The server fills in its own time, and it raises the
                ' version from the value already stored, so a row at version 4 becomes 5 no matter
                ' what the client last read.
                _UpdateServerDateTime = "<<Sql_Keyword>> GETDATE() "
                _RowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Paired by position with Values below, 15 entries each, under the same rule as in
                ' Insert_.
                Dim Columns() As Object = { _
                                        RowName, _
                                        RowNameEN, _
                                        RowNameAlias, _
                                        CM_GoodCategory_ID, _
                                        CM_MeasureUnit_ID_Main, _
                                        CanPurchase, _
                                        CanSale, _
                                        CM_MeasureUnit_ID_Default, _
                                        IsActive, _
                                        RowDesc, _
                                        UpdatedBy, _
                                        FDateUpdate, _
                                        FTimeUpdate, _
                                        UpdateServerDateTime, _
                                        RowUpdateVersion _
                                        }
                Dim Values() As Object = { _
                                        RowName_, _
                                        RowNameEN_, _
                                        RowNameAlias_, _
                                        CM_GoodCategory_ID_, _
                                        CM_MeasureUnit_ID_Main_, _
                                        CanPurchase_, _
                                        CanSale_, _
                                        CM_MeasureUnit_ID_Default_, _
                                        IsActive_, _
                                        RowDesc_, _
                                        _UpdatedBy, _
                                        _FDateUpdate, _
                                        _FTimeUpdate, _
                                        _UpdateServerDateTime, _
                                        _RowUpdateVersion _
                                        }

                ' The @RowID placeholder here is bound after the builder returns, so the parameter
                ' name added to the command must match this text.
                Dim WhereClause As String = "(RowID = @RowID)"

                Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, WhereClause)

                With Cmd

                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' The count of affected rows is not checked. A RowID_ that matches no row updates
                ' nothing, and the method still returns True.
                Cmd.ExecuteNonQuery()

                RetVal = True

            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Update_"
                End With


            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Update_"
                End With

            Finally

                Cmd.Dispose()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Deletes the good whose RowID equals RowID_ on the caller's connection and transaction.
        ''' The builder receives one-column arrays, so the condition is RowID alone. As with
        ''' Update_, a RowID that matches no row still returns True.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim RetVal As Boolean = False

            Dim Cmd As New SqlCommand

            Try

                Dim Columns() As Object = {RowID}

                Dim Values() As Object = {RowID_}


                ' Build_Delete_Command turns the RowID/RowID_ pair into the delete condition.
                Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)

                With Cmd

                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                End With

                Cmd.ExecuteNonQuery()

                RetVal = True

            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Delete_"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Delete_"
                End With

            Finally

                Cmd.Dispose()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Reads every column of one good on a connection of its own. There is no company filter,
        ''' so any RowID in the table can be read. The result has at most one row when RowID is
        ''' unique.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Ds As New DataSet()

            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Cn.Open()

                ' The filter text refers to @RowID, and the parameter is added to the returned
                ' command just below.
                Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")

                With Cmd
                    .Connection = Cn
                    ' Read timeout is 2000 seconds, far longer than the 300 used for writes.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Da.SelectCommand = Cmd
                Da.Fill(Ds)

            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Select_By_RowID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Select_By_RowID"
                End With

            Finally

                Cmd.Dispose()

                Da.Dispose()

                ' Closed only when open, because Cn.Open itself may be what threw.
                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            ' The DataSet has no table when an exception stopped the method before Fill. The
            ' returned table then has no columns, so callers should check Rows.Count before
            ' reading fields.
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function
        ''' <summary>
        ''' Only three distinct values exist: 0, 1 and 2. Every alias after the first three equals
        ''' 0, so in Select_All each of them means "no type filter", just like the first name.
        ''' </summary>
        Public Enum FilterGoods
            نمایش_همه = 0
            فقط_کالا = 1
            فقط_مجموعه_کالا = 2
            All = نمایش_همه
            NoFilter = نمایش_همه
            None = نمایش_همه
            PurchasedGoods = نمایش_همه
            ReturnAllGoods = نمایش_همه
            GoodsAndServices = نمایش_همه
            Hide = نمایش_همه
            FreeType = نمایش_همه
            [Nothing] = نمایش_همه
        End Enum
        ''' <summary>
        ''' Lists the current company's goods with display columns, filtered by type, category
        ''' subtree, purchase and sale flags, and active state. Where_ is extra SQL applied to the
        ''' finished result. CM_GoodCategory_ID_ = -1 turns the category filter off.
        ''' </summary>
        Public Function Select_All( _
                        ByVal FilterGoods_ As FilterGoods, _
                        ByVal CM_GoodCategory_ID_ As Long, _
                        ByVal CanPurchase_ As Enums.BolThreeState, _
                        ByVal CanSale_ As Enums.BolThreeState, _
                        ByVal IsActive_ As Enums.IsActive, _
                        ByVal Where_ As String _
                        ) As DataTable

            Dim Ds As New DataSet()

            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                ' Turns IsActive_ into a condition on alias A. All, or any value not listed, gives
                ' an empty string and therefore no filter.
                Dim _Where_IsActive_ As String = ""
                Select Case IsActive_
                    Case Enums.IsActive.All
                        _Where_IsActive_ = ""
                    Case Enums.IsActive.IsActive
                        _Where_IsActive_ = "and (A.IsActive=1)"
                    Case Enums.IsActive.IsNotActive
                        _Where_IsActive_ = "and (A.IsActive=0)"
                End Select

                
                Dim SqlStr As String = ""

                ' A.* plus display columns: _C holds a code and _N a name. Because every join is a
                ' LEFT JOIN, goods with a NULL category, unit, type or user still appear, with
                ' NULL in the matching display columns.
                SqlStr &= "SELECT A.*" & vbCrLf
                SqlStr &= ",GC.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                SqlStr &= ",GC.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf
                SqlStr &= ",MU1.RowName AS CM_MeasureUnit_ID_Main_N" & vbCrLf
                SqlStr &= ",MU2.RowName AS CM_MeasureUnit_ID_Default_N" & vbCrLf
                SqlStr &= ",FGT1.Caption AS CM_Fix_GoodType1_ID_N" & vbCrLf
                SqlStr &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                SqlStr &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SqlStr &= "FROM CM_Good A " & vbCrLf
                SqlStr &= "LEFT JOIN CM_GoodCategory GC ON A.CM_GoodCategory_ID = GC.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID_Main = MU1.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Default = MU2.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN CM_Fix_GoodType1 FGT1 ON A.CM_Fix_GoodType1_ID = FGT1.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' The company condition is always present, so goods of other companies are never
                ' listed.
                SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

                ' Three-state filter: Yes adds CanPurchase = 1, No adds CanPurchase = 0, and any
                ' other state adds nothing. CanSale below follows the same rule.
                If CanPurchase_ = Enums.BolThreeState.Yes Then
                    SqlStr &= "AND (A.CanPurchase = 1)" & vbCrLf

                ElseIf CanPurchase_ = Enums.BolThreeState.No Then
                    SqlStr &= "AND (A.CanPurchase = 0)" & vbCrLf

                End If

                If CanSale_ = Enums.BolThreeState.Yes Then
                    SqlStr &= "AND (A.CanSale = 1)" & vbCrLf

                ElseIf CanSale_ = Enums.BolThreeState.No Then
                    SqlStr &= "AND (A.CanSale = 0)" & vbCrLf

                End If

                ' Type filter: 1 keeps type 1 rows, 2 keeps type 2 rows, and 0 (with all its
                ' aliases) adds no condition.
                Select Case FilterGoods_
                    Case FilterGoods.فقط_کالا
                        SqlStr &= "AND (A.CM_Fix_GoodType1_ID = 1)" & vbCrLf
                    Case FilterGoods.فقط_مجموعه_کالا
                        SqlStr &= "AND (A.CM_Fix_GoodType1_ID = 2)" & vbCrLf
                    Case FilterGoods.نمایش_همه

                End Select

                ' Category filter covering the chosen category and every category under it. The
                ' category's FullRowCode is read first through CM_GoodCategory.Select_By_RowID,
                ' which does its own database call before Cn is opened.
                If CM_GoodCategory_ID_ <> -1 Then

                    Dim _GC As New CM_GoodCategory
                    Dim Dt_G As DataTable = _GC.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim _FullRowCode As String = ""

                    ' If the category row is not found, _FullRowCode stays empty and the pattern
                    ' becomes '-%'.
                    If Dt_G.Rows.Count > 0 Then
                        _FullRowCode = Validating.GetStringValue(Dt_G.Rows(0)("FullRowCode"), "")
                    End If

                    ' Appending '-' on both sides matches whole code segments only. With the code
                    ' 01-02, the pattern is '01-02-%': 01-02 itself gives '01-02-' and matches,
                    ' 01-02-05 gives '01-02-05-' and matches, but 01-020 gives '01-020-' and does
                    ' not.
                    SqlStr &= "AND (GC.FullRowCode + '-' LIKE @FullRowCode + '-%')" & vbCrLf
                    Cmd.Parameters.AddWithValue("@FullRowCode", _FullRowCode.Trim)

                End If


                ' Appended before the query is wrapped, because the condition uses alias A, which
                ' is not visible outside the derived table Q.
                SqlStr &= _Where_IsActive_ & vbCrLf


                ' The inner query becomes derived table Q, so Where_ can refer to the display
                ' columns such as CM_GoodCategory_ID_N by name. WHERE (1=1) lets Where_ be empty,
                ' or start with AND, and still form valid SQL.
                Dim SqlStr_Total As String = ""

                ' READ UNCOMMITTED applies to this batch's session: the read does not wait on
                ' locks held by open transactions, and it can return rows those transactions have
                ' not committed.
                SqlStr_Total &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Total &= "SELECT * FROM " & vbCrLf
                SqlStr_Total &= "(" & SqlStr & ")Q" & vbCrLf

                SqlStr_Total &= "WHERE (1=1) " & vbCrLf
                SqlStr_Total &= Where_ & vbCrLf
                SqlStr_Total &= vbCrLf

                ' The connection is opened only after the SQL is complete. The Parameters
                ' collection already holds @FullRowCode whenever the category filter was added.
                Cn.Open()


                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_Total
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                Da.SelectCommand = Cmd
                Da.Fill(Ds)

            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Select_All"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Select_All"
                End With

            Finally

                Cmd.Dispose()

                Da.Dispose()

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function
        ''' <summary>
        ''' Returns True when no other good in the current company has this name. The name is
        ''' compared as given and also as converted by Validating.GetFarsi and Validating.GetArabic.
        ''' RowID_ is excluded from the check, so a RowID that matches no row checks the name
        ''' against every good. The method returns False both for a duplicate and on error.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
            Dim RetVal As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT COUNT(*) " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf

                SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Concatenating the empty literals leaves the parameter value unchanged, so each
                ' OR branch is a plain equality test against one of the three forms of the name.
                SqlStr &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                SqlStr &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                SqlStr &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf

                ' Excluding the row being edited lets an update keep its own name. For example, if
                ' good 12 is named X and is saved again as X, row 12 is skipped, the count is 0,
                ' and the result is True.
                SqlStr &= "AND (A.RowID <> @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr


                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                Dim RowCount_ As Long = 0
                ' COUNT(*) always returns one row, so the scalar is the number of clashing goods.
                RowCount_ = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0))

                If RowCount_ = 0 Then
                    RetVal = True
                Else
                    RetVal = False
                End If


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "IsUnique_RowName"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "IsUnique_RowName"
                End With

            Finally

                ' Only the command reference is cleared here; the connection is closed just below.
                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Returns True when at least one good of the current company uses exactly this main and
        ''' default unit pair, and False when none does or when an error occurs.
        ''' </summary>
        Public Function IsExist_MeasureConvert(ByVal CM_MeasureUnit_ID_Main_ As Long, ByVal CM_MeasureUnit_ID_Default_ As Long) As Boolean
            Dim RetVal As Boolean = False

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT COUNT(*) " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf

                SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SqlStr &= "AND (A.CM_MeasureUnit_ID_Main = @CM_MeasureUnit_ID_Main) " & vbCrLf
                SqlStr &= "AND (A.CM_MeasureUnit_ID_Default = @CM_MeasureUnit_ID_Default) " & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@CM_MeasureUnit_ID_Main", CM_MeasureUnit_ID_Main_)
                    .Parameters.AddWithValue("@CM_MeasureUnit_ID_Default", CM_MeasureUnit_ID_Default_)

                End With

                Dim RowCount_ As Long = 0
                RowCount_ = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0))

                If RowCount_ > 0 Then
                    RetVal = True
                Else
                    RetVal = False
                End If


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    ' Errors from this method are recorded under the routine name IsExist_, not
                    ' under the method's full name.
                    .ErrRutine = ClassFullName_ + "IsExist_"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "IsExist_"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Returns the CM_MeasureGroup_ID of the good's main unit. The result is -1 on error, and
        ''' otherwise whatever GetNumericValue gives for the scalar with -1 as its fallback.
        ''' ExecuteScalar returns Nothing when no good has this RowID, and DBNull when the unit or
        ''' its group is NULL.
        ''' </summary>
        Public Function Get_CM_MeasureGroup_ID(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT MU.CM_MeasureGroup_ID " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf
                ' The LEFT JOIN keeps the good's row even when it has no main unit, so the scalar
                ' is NULL rather than no row at all.
                SqlStr &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID_Main = MU.RowID" & vbCrLf


                SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                ' -1 serves as both the starting value, kept when an exception is caught, and the
                ' fallback passed to GetNumericValue.
                RetVal = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1))


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureGroup_ID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureGroup_ID"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Reads the good's main unit ID straight from CM_Good, with -1 as the starting value and
        ''' as the fallback given to GetNumericValue. Other lookups by RowID in this class follow
        ''' the same pattern.
        ''' </summary>
        Public Function Get_CM_MeasureUnit_ID_Main(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT A.CM_MeasureUnit_ID_Main " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf

                SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                RetVal = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1))


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Main"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Main"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function
        ''' <summary>
        ''' Same lookup as Get_CM_MeasureUnit_ID_Main, but for CM_MeasureUnit_ID_Default.
        ''' </summary>
        Public Function Get_CM_MeasureUnit_ID_Default(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT A.CM_MeasureUnit_ID_Default " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf

                SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                RetVal = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1))


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Default"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Default"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the RowName of the good's main unit through a LEFT JOIN. An empty string is both
        ''' the starting value, kept on error, and the fallback passed to GetStringValue.
        ''' </summary>
        Public Function Get_CM_MeasureUnit_ID_Main_N(ByVal RowID_ As Long) As String
            Dim RetVal As String = ""

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT MU.RowName " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf
                SqlStr &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID_Main = MU.RowID" & vbCrLf

                SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                RetVal = Validating.GetStringValue(Cmd.ExecuteScalar(), "")


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Main_N"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Get_CM_MeasureUnit_ID_Main_N"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the good's CM_Fix_GoodType1_ID, which callers can compare with
        ''' Const_CM_Fix_GoodType1 (2 is Value02_IsMarkett), or -1 on error.
        ''' </summary>
        Public Function Get_CM_Fix_GoodType1_ID(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1

            Dim Cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try

                Dim SqlStr As String = ""

                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr &= "SELECT A.CM_Fix_GoodType1_ID " & vbCrLf
                SqlStr &= "FROM CM_Good A" & vbCrLf

                SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
                SqlStr &= vbCrLf
                Cn.Open()

                With Cmd

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                RetVal = CLng(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1))


            Catch ex As SqlException

                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ + "Get_CM_Fix_GoodType1_ID"
                End With

            Catch ex As Exception

                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ + "Get_CM_Fix_GoodType1_ID"
                End With

            Finally

                Cmd = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try
            Return RetVal
        End Function

    End Class

End Namespace
