' Manages rows of the TR_SafteH table: inserting, updating and deleting them, reading them with
' lookup names joined in, and deciding whether a row may be edited or deleted. The write methods
' run on the connection and transaction the caller supplies through the constructor or properties.
' The read methods each open and close their own connection from PublicVariables.CnString, so they
' do not take part in that transaction. Every method catches its own exceptions and records the
' message, number and routine name in PublicVariables.Err_, then returns False, an empty table or
' a default value. CanEdit and CanDelete combine Select_By_RowID with lookups in TR_SafteD and the
' accounting classes to reach their verdict.
#Region "Imports"
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General.Functions
#End Region

Namespace Treasury

    Public Class TR_SafteH

        ''' <summary>
        ''' Prefix joined with the method name into ErrRutine, so an error recorded in
        ''' PublicVariables.Err_ names the class and method that raised it, for example
        ''' "ERP_DatabaseLayer.Treasury.TR_SafteH.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_SafteH."

#Region "Constants : TR_SafteH"
        ''' <summary>
        ''' Table and column names used when building commands and when reading DataRow fields in
        ''' CanEdit and CanDelete. Renaming a database column means changing the matching constant
        ''' here, and every column array below picks it up.
        ''' </summary>
        Public Const TableName_ As String = "TR_SafteH"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
        Public Const TR_Fix_SafteType_ID As String = "TR_Fix_SafteType_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const TR_Fix_SafteAction_ID As String = "TR_Fix_SafteAction_ID"
        Public Const TR_GuarantyType_ID As String = "TR_GuarantyType_ID"
        Public Const TR_GuarantyTypeObverse_ID As String = "TR_GuarantyTypeObverse_ID"
        Public Const Price As String = "Price"
        Public Const Tot As String = "Tot"
        Public Const FDate1 As String = "FDate1"
        Public Const FDate2 As String = "FDate2"
        Public Const Babat As String = "Babat"
        Public Const Serial As String = "Serial"
        Public Const Seri As String = "Seri"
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

#Region "Property"

        ''' <summary>
        ''' Used only by Insert_, both Update_ overloads and Delete_; the Select and Get methods
        ''' ignore them and open a fresh connection each time.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        ''' <summary>
        ''' Can be reassigned after construction, so one instance can serve several transactions in
        ''' turn, as long as it is set before the next write call.
        ''' </summary>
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
        ''' Use this form before any write, passing a transaction that belongs to the given
        ''' connection, so several table writes can commit or roll back together under the caller's
        ''' control.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the read and check
        ''' methods. A write method called this way gets a command with no connection,
        ''' ExecuteNonQuery throws, and the catch records the error and returns False.
        ''' </summary>
        Public Sub New()

        End Sub
#End Region

        ''' <summary>
        ''' Adds one row and returns True when the database reports at least one row affected.
        ''' Company, inserting user, insert date and insert time are filled in from session state
        ''' here, not from the caller. RowID, the update columns and the server timestamps are not
        ''' in the column list, so they keep whatever the table supplies.
        ''' </summary>
        Public Function Insert_( _
                        ByVal TR_Fix_SafteType_ID_ As TR_Fix_SafteType, _
                        ByVal TR_GuarantyType_ID_ As Int64, _
                        ByVal TR_GuarantyTypeObverse_ID_ As Int64, _
                        ByVal GN_Person_ID_ As Int64, _
                        ByVal TR_Coffer_ID_ As Int64, _
                        ByVal TR_Fix_SafteAction_ID_ As ERP_Common.Enums.TR_Fix_SafteAction, _
                        ByVal Price_ As Decimal, _
                        ByVal Tot_ As Decimal, _
                        ByVal Babat_ As String, _
                        ByVal FDate1_ As String, _
                        ByVal FDate2_ As String, _
                        ByVal Seri_ As String, _
                        ByVal Serial_ As String, _
                        ByVal RowDesc_ As String, _
                        ByVal UniqueIdentifierValue_ As String) As Boolean

            ' Stays False on any exception and when zero rows are affected, so callers cannot tell
            ' those two cases apart from the return value alone; Err_ is only filled in the
            ' exception case.
            Dim result As Boolean = False

            Dim cmd As New SqlCommand
            Try
                ' The row is always stamped with the company and user currently logged in,
                ' whatever company a caller might intend.
                Dim CompanyID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim CurrentUserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID

                ' Insert date and time are stored as formatted strings produced by the library,
                ' not as DateTime values, matching the string FDate1_ and FDate2_ parameters.
                Dim Fnumber As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim Ftime As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' Names and values are paired by position with the ColumnValues array below: the
                ' 19th name FTimeInsert takes the 19th value Ftime. Adding, removing or reordering
                ' an entry in only one array puts values in the wrong columns.
                Dim ColumnNames() As Object = {GN_Company_ID, _
                                               TR_GuarantyType_ID, _
                                               TR_GuarantyTypeObverse_ID, _
                                               GN_Person_ID, _
                                               TR_Coffer_ID, _
                                               TR_Fix_SafteType_ID, _
                                               Price, _
                                               Tot, _
                                               Babat, _
                                               FDate1, _
                                               FDate2, _
                                               Seri, _
                                               Serial, _
                                               TR_Fix_SafteAction_ID, _
                                               RowDesc, _
                                               UniqueIdentifierValue, _
                                               InsertedBy, _
                                               FDateInsert, _
                                               FTimeInsert}
                ' Enum arguments go in as enum values, alongside plain Int64, Decimal and String
                ' values, for the builder to turn into command values.
                Dim ColumnValues() As Object = {CompanyID_, _
                                               TR_GuarantyType_ID_, _
                                               TR_GuarantyTypeObverse_ID_, _
                                               GN_Person_ID_, _
                                               TR_Coffer_ID_, _
                                               TR_Fix_SafteType_ID_, _
                                               Price_, _
                                               Tot_, _
                                               Babat_, _
                                               FDate1_, _
                                               FDate2_, _
                                               Seri_, _
                                               Serial_, _
                                               TR_Fix_SafteAction_ID_, _
                                               RowDesc_, _
                                               UniqueIdentifierValue_, _
                                               CurrentUserID_, _
                                               Fnumber, _
                                               Ftime}

                ' Replaces the SqlCommand created above with the one the builder returns; that
                ' returned command is the one disposed in Finally.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnNames, ColumnValues)

                With cmd
                    ' Attaching the caller's connection and transaction is required: a command on
                    ' a connection with an open transaction must carry that transaction or
                    ' execution fails.
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim i As Integer = cmd.ExecuteNonQuery()

                    ' A count of 0 leaves result False, for example if the table rejects nothing
                    ' but writes nothing.
                    If i > 0 Then
                        result = True
                    End If

                End With

            Catch Ex As SqlException
                ' SQL errors record the provider message plus a combined number such as
                ' "5/-2146232060", joining the VB Err.Number and the SqlException error code with
                ' a slash.
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch Ex As Exception
                ' Any other exception is recorded through the VB Err object instead; its
                ' description and number describe the same exception just caught.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Runs on success and failure alike, so each call releases its command.
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Rewrites the editable fields of one row chosen by RowID and stamps the update user,
        ''' date, time, server time and version. Company, type, action and UniqueIdentifierValue are
        ''' left untouched; the action has its own overload below.
        ''' </summary>
        Public Function Update_( _
                       ByVal RowID_ As Int64, _
                       ByVal TR_GuarantyType_ID_ As Int64, _
                       ByVal TR_GuarantyTypeObverse_ID_ As Int64, _
                       ByVal GN_Person_ID_ As Int64, _
                       ByVal TR_Coffer_ID_ As Int64, _
                       ByVal Price_ As Decimal, _
                       ByVal Tot_ As Decimal, _
                       ByVal Babat_ As String, _
                       ByVal FDate1_ As String, _
                       ByVal FDate2_ As String, _
                       ByVal Seri_ As String, _
                       ByVal Serial_ As String, _
                       ByVal RowDesc_ As String) As Boolean

            Dim result As Boolean = False

            Dim cmd As New SqlCommand
            Try
                Dim CurrentUserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID

                Dim Fnumber As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim Ftime As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' These two values are text carrying a marker prefix ahead of a SQL expression,
                ' not literal data. They travel in the same value array as the ordinary values, so
                ' the server sets the update time and raises the version from the stored value,
                ' for example 4 becoming 5.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Position-matched with ColumnValues below, exactly as in Insert_.
                ' RowUpdateVersion must stay paired with RowUpdateVersion_ so the increment
                ' expression reaches the right column.
                Dim ColumnNames() As Object = {GN_Person_ID, _
                                               TR_GuarantyType_ID, _
                                               TR_GuarantyTypeObverse_ID, _
                                               TR_Coffer_ID, _
                                               Price, _
                                               Tot, _
                                               Babat, _
                                               FDate1, _
                                               FDate2, _
                                               Seri, _
                                               Serial, _
                                               RowDesc, _
                                               UpdatedBy, _
                                               FDateUpdate, _
                                               FTimeUpdate, _
                                               UpdateServerDateTime, _
                                               RowUpdateVersion}
                Dim ColumnValues() As Object = {GN_Person_ID_, _
                                               TR_GuarantyType_ID_, _
                                               TR_GuarantyTypeObverse_ID_, _
                                               TR_Coffer_ID_, _
                                               Price_, _
                                               Tot_, _
                                               Babat_, _
                                               FDate1_, _
                                               FDate2_, _
                                               Seri_, _
                                               Serial_, _
                                               RowDesc_, _
                                               CurrentUserID_, _
                                               Fnumber, _
                                               Ftime, _
                                               UpdateServerDateTime_, _
                                               RowUpdateVersion_}

                ' The row is chosen through the @RowID parameter added after the command is built,
                ' never by splicing the ID into the text.
                Const WhereClause As String = "(" & RowID & " = @" & RowID & ")"

                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnNames, ColumnValues, WhereClause)

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Must be added to the command the builder returned, because the earlier New
                    ' SqlCommand was replaced; adding it before the build would lose it.
                    .Parameters.AddWithValue("@" & RowID, RowID_)

                    Dim i As Integer = cmd.ExecuteNonQuery()

                    ' If RowID matches nothing, zero rows are affected and the method returns
                    ' False with no error recorded.
                    If i > 0 Then
                        result = True
                    End If

                End With

            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Changes only the action of one row, plus the same update stamps and version increment as
        ''' the full update, leaving every data field as it was.
        ''' </summary>
        Public Function Update_( _
                       ByVal RowID_ As Int64, _
                       ByVal TR_Fix_SafteAction_ID_ As ERP_Common.Enums.TR_Fix_SafteAction) As Boolean

            Dim result As Boolean = False

            Dim cmd As New SqlCommand
            Try
                Dim CurrentUserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID

                Dim Fnumber As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim Ftime As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Six names matched position by position with the six values below.
                Dim ColumnNames() As Object = {TR_Fix_SafteAction_ID, _
                                               UpdatedBy, _
                                               FDateUpdate, _
                                               FTimeUpdate, _
                                               UpdateServerDateTime, _
                                               RowUpdateVersion}
                Dim ColumnValues() As Object = {TR_Fix_SafteAction_ID_, _
                                               CurrentUserID_, _
                                               Fnumber, _
                                               Ftime, _
                                               UpdateServerDateTime_, _
                                               RowUpdateVersion_}

                ' Same parameterised row filter as the full update.
                Const WhereClause As String = "(" & RowID & " = @" & RowID & ")"

                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnNames, ColumnValues, WhereClause)

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)

                    Dim i As Integer = cmd.ExecuteNonQuery()

                    If i > 0 Then
                        result = True
                    End If

                End With

            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Removes the row whose RowID matches, using the caller's connection and transaction. It
        ''' does not call CanDelete itself, so callers that need the edit rules must check first.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim result As Boolean = False

            Dim cmd As New SqlCommand
            Try
                ' The single name and value pair becomes the delete condition; the builder
                ' receives it in the same paired form as the insert columns.
                Dim ColumnNames() As Object = {RowID}
                Dim ColumnValues() As Object = {RowID_}

                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnNames, ColumnValues)

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_

                    ' Returns True only when at least one row was removed; a RowID that no longer
                    ' exists gives False with Err_ untouched.
                    Dim i As Integer = cmd.ExecuteNonQuery()

                    If i > 0 Then
                        result = True
                    End If

                End With

            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Returns every column of the row with the given RowID, read on a private connection
        ''' outside any caller transaction. The result is one row or none; on error the table is
        ''' empty and has no columns.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            ' Each call opens a new connection and closes it in Finally, so nothing stays open
            ' between calls.
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlCommand
            Try
                cn.Open()

                ' The builder supplies SELECT * with the given filter text, and the ID is bound as
                ' @RowID on the next lines.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With cmd
                    .Connection = cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                da.SelectCommand = cmd
                da.Fill(ds)
            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                ' Close is guarded because cn.Open itself may have thrown, leaving the connection
                ' closed.
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try

            ' If Fill never ran or failed, an empty table is added so callers can always index
            ' Tables(0) and check Rows.Count without a null test.
            If ds.Tables.Count = 0 Then ds.Tables.Add()
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Reduces a comma-separated text of IDs to only the parts that parse as whole numbers,
        ''' rewritten in plain form. For example " 3, x,05" becomes "3,5": the spaces are trimmed,
        ''' "x" is dropped and "05" is normalised by Long.ToString.
        ''' </summary>
        Private Shared Function ToSafeIdList(ByVal Ids_ As String) As String
            Dim Parts As New List(Of String)
            ' Empty pieces from doubled or trailing commas fail TryParse and are skipped like any
            ' other non-numeric text.
            For Each Part As String In Ids_.Split(","c)
                Dim Value As Long
                If Long.TryParse(Part.Trim, Value) Then
                    Parts.Add(Value.ToString)
                End If
            Next
            ' Joins with commas and no spaces; the result is empty when no part parsed.
            Return String.Join(",", Parts)
        End Function

        ''' <summary>
        ''' Lists rows of one type for the current company, with names of the coffer, person,
        ''' guaranty types, action status and users joined in. The rows are limited to a date range
        ''' on a caller-chosen date column, optionally to a set of actions and a person, and then by
        ''' the caller's extra filter text.
        ''' </summary>
        Public Function Select_All(ByVal TR_Fix_SafteType_ID_ As TR_Fix_SafteType, ByVal GN_Person_ID_ As Int64, ByVal TR_Fix_SafteAction_IDs_ As String, ByVal FDate_FieldName_ As String, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlCommand

            Try
                Dim Sql_Main As String = ""
                ' LEFT JOINs keep a row even when a referenced lookup row is missing; the matching
                ' _N and _C columns are then NULL.
                Sql_Main &= "SELECT A.*" & vbCrLf
                Sql_Main &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Sql_Main &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Sql_Main &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Sql_Main &= ",GT.RowName AS TR_GuarantyType_ID_N" & vbCrLf
                Sql_Main &= ",GTO.RowName AS TR_GuarantyTypeObverse_ID_N" & vbCrLf
                Sql_Main &= ",FSA.StatusName" & vbCrLf
                ' Adds only a line break to the SQL text.
                Sql_Main &= "" & vbCrLf
                Sql_Main &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_Main &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

                Sql_Main &= "FROM TR_SafteH A " & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Fix_SafteAction FSA ON A.TR_Fix_SafteAction_ID = FSA.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN TR_GuarantyType GT ON A.TR_GuarantyType_ID = GT.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN TR_GuarantyTypeObverse GTO ON A.TR_GuarantyTypeObverse_ID = GTO.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                ' Company comes from session state, so one company's rows never appear for
                ' another.
                Sql_Main &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_Main &= "AND (A.TR_Fix_SafteType_ID = @TR_Fix_SafteType_ID)" & vbCrLf
                ' The column name is spliced in square brackets with any "]" doubled, so a name
                ' like "FDate1" becomes [FDate1]. The dates are bound parameters, and BETWEEN
                ' includes both ends: "1400/01/01" to "1400/01/31" keeps rows on either boundary.
                Sql_Main &= "AND (A.[" & Replace(FDate_FieldName_, "]", "]]") & "] BETWEEN @FDate1 AND @FDate2)" & vbCrLf

                ' An empty or blank list adds no action filter, so all actions are returned;
                ' otherwise the list is first passed through ToSafeIdList.
                If TR_Fix_SafteAction_IDs_.Trim.Length > 0 Then
                    Sql_Main &= "AND (A.TR_Fix_SafteAction_ID IN(" & ToSafeIdList(TR_Fix_SafteAction_IDs_) & ") )" & vbCrLf
                End If

                ' A person ID of -1 or lower means any person; 0 and above restricts the rows to
                ' that person.
                If GN_Person_ID_ > -1 Then
                    Sql_Main &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
                End If
                ' Adds only a line break to the SQL text.
                Sql_Main &= "" & vbCrLf

                Dim Sql_Select As String = ""

                ' Dirty reads: uncommitted rows from other transactions can appear, and the query
                ' does not wait on their locks.
                Sql_Select &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_Select &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as derived table Q lets the caller's filter refer to the
                ' joined alias columns, such as GN_Person_ID_N or StatusName, which cannot be used
                ' in the inner WHERE.
                Sql_Select &= "(" & Sql_Main & ")Q" & vbCrLf
                Sql_Select &= "WHERE (1=1) " & vbCrLf
                ' Appended after "WHERE (1=1)", so the caller passes either an empty string or
                ' text starting with AND or OR, for example "AND Q.Price > 0".
                Sql_Select &= Where_ & vbCrLf
                Sql_Select &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_Select

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_SafteType_ID", TR_Fix_SafteType_ID_)
                    ' Always bound, even when the person filter was not added; an unused parameter
                    ' in the text does no harm.
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                    .Parameters.AddWithValue("@FDate1", FDate1_)
                    .Parameters.AddWithValue("@FDate2", FDate2_)
                End With

                da.SelectCommand = cmd
                da.Fill(ds)
            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try

            If ds.Tables.Count = 0 Then ds.Tables.Add()
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Same base listing as Select_All but without the date range, person filter or guaranty
        ''' type names: it filters by company, type, an optional action list and the caller's extra
        ''' filter.
        ''' </summary>
        Public Function Select_For_Operation(ByVal TR_Fix_SafteType_ID_ As TR_Fix_SafteType, ByVal TR_Fix_SafteAction_IDs_ As String, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlCommand

            Try
                Dim Sql_Main As String = ""
                Sql_Main &= "SELECT A.*" & vbCrLf
                Sql_Main &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Sql_Main &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Sql_Main &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Sql_Main &= ",FSA.StatusName" & vbCrLf
                Sql_Main &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_Main &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

                Sql_Main &= "FROM TR_SafteH A " & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Fix_SafteAction FSA ON A.TR_Fix_SafteAction_ID = FSA.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                Sql_Main &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_Main &= "AND (A.TR_Fix_SafteType_ID = @TR_Fix_SafteType_ID)" & vbCrLf

                ' Blank list means every action; otherwise only the IDs that ToSafeIdList keeps.
                If TR_Fix_SafteAction_IDs_.Trim.Length > 0 Then
                    Sql_Main &= "AND (A.TR_Fix_SafteAction_ID IN(" & ToSafeIdList(TR_Fix_SafteAction_IDs_) & ") )" & vbCrLf
                End If
                Sql_Main &= "" & vbCrLf

                Dim Sql_Select As String = ""

                ' Same dirty-read setting and Q wrapper as Select_All, so Where_ follows the same
                ' "empty or starting with AND" form.
                Sql_Select &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_Select &= "SELECT * FROM " & vbCrLf
                Sql_Select &= "(" & Sql_Main & ")Q" & vbCrLf
                Sql_Select &= "WHERE (1=1) " & vbCrLf
                Sql_Select &= Where_ & vbCrLf
                Sql_Select &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_Select

                    ' Only two parameters are bound here because the text refers to nothing else.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_SafteType_ID", TR_Fix_SafteType_ID_)
                End With

                da.SelectCommand = cmd
                da.Fill(ds)
            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_Operation"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_Operation"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try

            If ds.Tables.Count = 0 Then ds.Tables.Add()
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists rows of one type, for the current company, that have no accounting document line
        ''' linked to them and whose matching TR_SafteD row has no TR_RecPayH_ID. The document
        ''' number and financial year columns come back in the select list, but the DD.RowID IS NULL
        ''' filter leaves them NULL in every returned row.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal TR_Fix_SafteType_ID_ As TR_Fix_SafteType, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlCommand

            Try
                Dim Sql_Main As String = ""
                Sql_Main &= "SELECT A.*" & vbCrLf
                Sql_Main &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Sql_Main &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Sql_Main &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Sql_Main &= ",FSA.StatusName" & vbCrLf
                ' Adds only a line break to the SQL text.
                Sql_Main &= "" & vbCrLf
                Sql_Main &= ",DD.AC_DocH_ID " & vbCrLf
                Sql_Main &= ",DH.DocNo" & vbCrLf
                Sql_Main &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                Sql_Main &= ",DH.AC_FinancialYear_ID" & vbCrLf
                Sql_Main &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_Main &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

                Sql_Main &= "FROM TR_SafteH A " & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN TR_Fix_SafteAction FSA ON A.TR_Fix_SafteAction_ID = FSA.RowID" & vbCrLf

                ' Joins at most one TR_SafteD row kind per type: action 1 for Daryaftani, action 3
                ' for Pardakhtani. The action condition sits in the ON clause, so headers without
                ' such a detail row still stay in the result with SD columns NULL.
                Select Case TR_Fix_SafteType_ID_
                    Case TR_Fix_SafteType.Daryaftani
                        Sql_Main &= "LEFT JOIN TR_SafteD SD ON A.RowID = SD.TR_SafteH_ID AND SD.TR_Fix_SafteAction_ID = 1 " & vbCrLf
                    Case TR_Fix_SafteType.Pardakhtani
                        Sql_Main &= "LEFT JOIN TR_SafteD SD ON A.RowID = SD.TR_SafteH_ID AND SD.TR_Fix_SafteAction_ID = 3 " & vbCrLf
                End Select

                Sql_Main &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                ' The accounting line link follows the same split: auto-doc kind 15 for Daryaftani
                ' and 16 for Pardakhtani, each also requiring AutoDoc_Recognition = 1.
                Select Case TR_Fix_SafteType_ID_
                    Case TR_Fix_SafteType.Daryaftani
                        Sql_Main &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 15 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case TR_Fix_SafteType.Pardakhtani
                        Sql_Main &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 16 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                End Select

                ' Chained off DD, so with no matching document line the header, document number
                ' and financial year are all NULL.
                Sql_Main &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                Sql_Main &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf

                ' Keeps only rows for which the LEFT JOIN found no document line, meaning no
                ' automatic document exists for them yet.
                Sql_Main &= "WHERE (DD.RowID IS NULL)" & vbCrLf
                Sql_Main &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql_Main &= "AND (A.TR_Fix_SafteType_ID = @TR_Fix_SafteType_ID)" & vbCrLf
                ' Also true when no SD row matched, so headers with no detail row of that action
                ' pass this test.
                Sql_Main &= "AND (SD.TR_RecPayH_ID IS NULL)" & vbCrLf
                Sql_Main &= "" & vbCrLf

                Dim Sql_Select As String = ""

                ' Same dirty-read setting, Q wrapper and Where_ form as the other listing methods.
                Sql_Select &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_Select &= "SELECT * FROM " & vbCrLf
                Sql_Select &= "(" & Sql_Main & ")Q" & vbCrLf
                Sql_Select &= "WHERE (1=1) " & vbCrLf
                Sql_Select &= Where_ & vbCrLf
                Sql_Select &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_Select

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_SafteType_ID", TR_Fix_SafteType_ID_)
                End With

                da.SelectCommand = cmd
                da.Fill(ds)
            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try

            If ds.Tables.Count = 0 Then ds.Tables.Add()
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Reads only the type column of one row. When the row is missing or the value is not
        ''' numeric, 0 is the fallback given to GetNumericValue, so callers should treat 0 as "not
        ''' found". The Int64 result is narrowed to Integer on return.
        ''' </summary>
        Public Function Get_TR_Fix_SafteType_ID(ByVal RowID_ As Int64) As Integer
            Dim result As Int64 = 0

            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlCommand
            Try
                Dim sql As String = ""
                sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                sql &= "SELECT A.TR_Fix_SafteType_ID " & vbCrLf
                sql &= "FROM TR_SafteH A" & vbCrLf
                sql &= "WHERE (A.RowID = @RowID)" & vbCrLf
                sql &= "" & vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = sql

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' ExecuteScalar returns the first column of the first row, or Nothing when no row
                ' matches; the GetNumericValue call turns that into a number with 0 as the
                ' default.
                result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, 0)

            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_TR_Fix_SafteType_ID"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_TR_Fix_SafteType_ID"
                End With
            Finally
                ' The command is only released by dropping the reference; the connection is still
                ' closed below whether or not Open succeeded.
                cmd = Nothing
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Returns the TR_RecPayH_ID from the TR_SafteD row whose ID Get_Min_RowID gives for this
        ''' header, or -1 when that lookup returns no row or the value is not numeric. It uses
        ''' TR_SafteD's own read methods, so it is outside any caller transaction.
        ''' </summary>
        Public Function Get_TR_RecPayH(ByVal RowID_ As Int64) As Int64
            Dim result As Int64 = -1
            Dim TR_SafteD_ As New TR_SafteD
            Dim dt As DataTable = TR_SafteD_.Select_By_RowID(TR_SafteD_.Get_Min_RowID(RowID_))
            If dt.Rows.Count > 0 Then
                ' Reads by column name, so a TR_SafteD table without TR_RecPayH_ID would raise
                ' here, and this method has no catch of its own.
                result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("TR_RecPayH_ID"), -1)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Checks the edit rules in order and stops at the first failure: the row must exist, the
        ''' TR_SafteD count must not exceed 1, and a linked accounting document, if any, must be
        ''' unlocked and in the current financial year. On failure the reason is left in
        ''' Err_.ErrDesc and is shown only when IsShowErrMsg_ is True.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim result As Boolean = False
            ' Clears any earlier error first, so the description found after a False return
            ' belongs to this check.
            PublicVariables.Err_.ClearErr()

            Dim dt As DataTable = Select_By_RowID(RowID_)
            Dim TR_Fix_SafteAction_ID_ As Int32 = -1
            Dim TR_Fix_SafteType_ID_ As Int32 = -1

            ' An empty table, whether the row was deleted or the read failed, fails the check
            ' immediately; a read failure may also have filled Err_ through Select_By_RowID.
            If dt.Rows.Count > 0 Then
                TR_Fix_SafteType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(TR_Fix_SafteType_ID), -1)
                TR_Fix_SafteAction_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(TR_Fix_SafteAction_ID), -1)
            Else
                PublicVariables.Err_.ErrDesc = "سفته انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
                GoTo Final
            End If

            Dim TR_SafteD_ As New TR_SafteD
            ' A count of 0 or 1 passes and 2 or more blocks, for example a header with 2 rows in
            ' TR_SafteD cannot be edited.
            Dim CountOfOperation As Int64 = TR_SafteD_.Get_Count_RowID(RowID_)
            If CountOfOperation > 1 Then
                PublicVariables.Err_.ErrDesc = "بر روی این سفته عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد"
                GoTo Final
            End If

            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH

            Dim AC_DocH_ID_ As Int64 = -1
            ' The auto-doc kind follows the type. Any other type leaves the document ID at -1,
            ' which skips the document checks entirely.
            Select Case TR_Fix_SafteType_ID_
                Case TR_Fix_SafteType.Pardakhtani
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_SafteH_Pardakhtani, RowID_)
                Case TR_Fix_SafteType.Daryaftani
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_SafteH_Daryaftani, RowID_)
            End Select
            ' -1 means no accounting document is linked, so the row is editable once the earlier
            ' checks pass.
            If AC_DocH_ID_ <> -1 Then
                Dim dt_Ac As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
                Dim AC_FinancialYear_ID_ As Int64 = -1
                If dt_Ac.Rows.Count > 0 Then
                    ' If the document header itself cannot be read, the year stays -1, which
                    ' differs from any positive current-year ID, so the year check below blocks
                    ' the edit.
                    AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Ac.Rows(0)("AC_FinancialYear_ID"), -1)
                End If

                ' IsLocked is called with False as its third argument; a True result means the
                ' document is held open elsewhere and the edit is refused.
                If IsLocked(GN_Fix_LockedRecordsType.Accounting, AC_DocH_ID_, False) = True Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo Final
                End If

                ' The document must belong to the financial year currently selected in the
                ' session: a document in year 7 while year 8 is open blocks the edit.
                If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    GoTo Final
                End If
            End If

            result = True

Final:
            ' Reached both on success and on each GoTo; the message is shown only when the check
            ' failed and the caller asked for it.
            If result = False And IsShowErrMsg_ = True Then
                PublicVariables.Err_.MsgErr()
            End If

            Return result
        End Function

        ''' <summary>
        ''' Applies the same rules in the same order as CanEdit, with the error texts for the delete
        ''' case: the row must exist, the TR_SafteD count must not exceed 1, and any linked
        ''' accounting document must be unlocked and in the current financial year.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim result As Boolean = False
            PublicVariables.Err_.ClearErr()

            Dim dt As DataTable = Select_By_RowID(RowID_)
            Dim TR_Fix_SafteType_ID_ As Int32 = -1

            If dt.Rows.Count > 0 Then
                TR_Fix_SafteType_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(TR_Fix_SafteType_ID), -1)
            Else
                PublicVariables.Err_.ErrDesc = "سفته انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
                GoTo Final
            End If

            Dim TR_SafteD_ As New TR_SafteD
            Dim CountOfOperation As Int64 = TR_SafteD_.Get_Count_RowID(RowID_)
            ' As in CanEdit, a count of 1 still allows deletion and 2 or more blocks it.
            If CountOfOperation > 1 Then
                PublicVariables.Err_.ErrDesc = "بر روی این سفته عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                GoTo Final
            End If

            Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
            Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH

            Dim AC_DocH_ID_ As Int64 = -1
            Select Case TR_Fix_SafteType_ID_
                Case TR_Fix_SafteType.Pardakhtani
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_SafteH_Pardakhtani, RowID_)
                Case TR_Fix_SafteType.Daryaftani
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(AC_Fix_AutoDoc.TR_SafteH_Daryaftani, RowID_)
            End Select
            ' With no linked document (-1) only the existence and count checks apply.
            If AC_DocH_ID_ <> -1 Then
                Dim dt_Ac As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
                Dim AC_FinancialYear_ID_ As Int64 = -1
                If dt_Ac.Rows.Count > 0 Then
                    ' An unreadable document header leaves the year at -1, so the year comparison
                    ' below refuses the delete.
                    AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Ac.Rows(0)("AC_FinancialYear_ID"), -1)
                End If

                If IsLocked(GN_Fix_LockedRecordsType.Accounting, AC_DocH_ID_, False) = True Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo Final
                End If

                If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    GoTo Final
                End If
            End If

            result = True

Final:
            ' The reason stays in Err_.ErrDesc for the caller even when the message is not shown.
            If result = False And IsShowErrMsg_ = True Then
                PublicVariables.Err_.MsgErr()
            End If

            Return result
        End Function

    End Class

End Namespace
