' Reads and writes rows of the TR_ChequeBookPage table, where each row is one numbered page of a
' cheque book, stamped with company and audit columns. Insert_, Update_ and Delete_ run on the
' Connection and Transaction given to the constructor or the properties, so the caller opens that
' connection and decides when to commit. The select methods and IsExist_In_TR_ChequePayH open
' their own connection from PublicVariables.CnString and close it in Finally. The current company
' and user come from PublicVariables. An SqlException is shown through Msg and becomes a False or
' empty-table result instead of being rethrown.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common

Namespace Treasury
    Public Class TR_ChequeBookPage

#Region "Class And Table Info"

        ''' <summary>
        ''' Table name passed to the WelmeviaSQL builders.
        ''' </summary>
        Public Const TableName_ As String = "TR_ChequeBookPage"

        ''' <summary>
        ''' Column names shared by the builder calls and the parameter names; Update_ and
        ''' Select_By_RowID use RowID both as a column and, with an @ prefix, as the parameter name.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_ChequeBook_ID As String = "TR_ChequeBook_ID"
        Public Const Serial As String = "Serial"
        Public Const IsVoid As String = "IsVoid"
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

#End Region

#Region "PublicProperty"

        ''' <summary>
        ''' Only Insert_, Update_ and Delete_ enlist their commands in this transaction; the read
        ''' methods never see it.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        ''' <summary>
        ''' Must already be open when a write method runs, because ExecuteNonQuery needs an open
        ''' connection and the write methods never open one.
        ''' </summary>
        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

#End Region

#Region "CTor"

        ''' <summary>
        ''' Use this constructor for writes that must share the caller's connection and transaction.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Enough for the select methods and IsExist_In_TR_ChequePayH, which build their own
        ''' connections; write methods on such an instance have no connection unless the properties
        ''' are set first.
        ''' </summary>
        Public Sub New()

        End Sub

#End Region

#Region "Insert Methods"

        ''' <summary>
        ''' Adds one page to a cheque book for the current company, filling only the insert audit
        ''' columns; returns True when the statement reports at least one affected row.
        ''' </summary>
        Public Function Insert_(ByVal TR_ChequeBook_ID_ As Long, ByVal Serial_ As Double) As Boolean

            Dim R As Boolean = False

            Dim MyCommand As New SqlCommand

            Try

                ' A RowID that can't convert to Integer raises a cast or overflow exception, which
                ' the SqlException handler does not catch, so it reaches the caller.
                Dim CompanyID As Integer = CType(PublicVariables.CurrentCompanyInfo_.RowID, Integer)
                Dim UserID As Integer = CType(PublicVariables.CurrentUserInfo_.RowID, Integer)
                Dim FarsiDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FarsiTime As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Cols and Vals are parallel: the value at each index goes into the column at the
                ' same index, so both arrays must be changed together.
                Dim Cols() As Object = {GN_Company_ID, TR_ChequeBook_ID, Serial, InsertedBy, FDateInsert, FTimeInsert}
                Dim Vals() As Object = {CompanyID, TR_ChequeBook_ID_, Serial_, UserID, FarsiDate, FarsiTime}
                ' The command returned by the builder is the one that runs and the one disposed in
                ' Finally.
                MyCommand = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Cols, Vals)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim Efr As Integer = MyCommand.ExecuteNonQuery()
                    If (Efr > 0) Then
                        R = True
                    End If
                End With

            Catch Ex As SqlException
                ' The error is shown through Msg with a translated message; R stays False.
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
            End Try

            Return R

        End Function

#End Region

#Region "Update Methods"

        ''' <summary>
        ''' Changes only the void flag and description of one page, found by RowID alone with no
        ''' company filter, and stamps the update audit columns; returns False when no row matches.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal IsVoid_ As Boolean, ByVal RowDesc_ As String) As Boolean

            Dim R As Boolean = False

            Dim MyCommand As New SqlCommand

            Try
                Dim UserID As Integer = CType(PublicVariables.CurrentUserInfo_.RowID, Integer)
                Dim FarsiDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FarsiTime As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two values are SQL expression text tagged with a marker, not plain data
                ' like the rest of Vals; how they reach the statement depends on
                ' Build_Update_Command.
                Dim UpdateServerDateTimeNow As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersionNext As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim Cols() As Object = {IsVoid, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim Vals() As Object = {IsVoid_, RowDesc_, UserID, FarsiDate, FarsiTime, UpdateServerDateTimeNow, RowUpdateVersionNext}
                ' The WHERE text names @RowID, so the parameter added below must use exactly that
                ' name or execution fails.
                MyCommand = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Cols, Vals, "(" & RowID & " = @" & RowID & ")")
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_

                    .Parameters.AddWithValue("@" & RowID, RowID_)

                    Dim Efr As Integer = MyCommand.ExecuteNonQuery()

                    If (Efr > 0) Then
                        R = True
                    End If
                End With

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
            End Try

            Return R

        End Function

#End Region

#Region "Delete Methods"

        ''' <summary>
        ''' Deletes by TR_ChequeBook_ID, so every page of the given cheque book is removed, not a
        ''' single page.
        ''' </summary>
        Public Function Delete_(ByVal TR_ChequeBook_ID_ As Long) As Boolean
            Dim R As Boolean = False

            Dim MyCommand As New SqlCommand

            Try

                Dim Cols() As Object = {TR_ChequeBook_ID}
                Dim Vals() As Object = {TR_ChequeBook_ID_}
                MyCommand = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Cols, Vals)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim Efr As Integer = MyCommand.ExecuteNonQuery()
                    ' True once the statement completes, even when zero rows matched; only an
                    ' SqlException leaves it False.
                    R = True
                End With

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
            End Try

            Return R

        End Function

#End Region

#Region "Select Methods"

        ''' <summary>
        ''' The local Connection_ hides the field, so this read runs outside any caller transaction;
        ''' the lookup uses RowID only, without a company filter.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim R As New DataSet
            Dim DataAdapter_ As New SqlDataAdapter

            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim MyCommand As New SqlCommand
            Try
                Connection_.Open()

                MyCommand = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With MyCommand
                    .Connection = Connection_
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                DataAdapter_.SelectCommand = MyCommand
                DataAdapter_.Fill(R)

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            ' If an SqlException stopped Fill, the DataSet has no tables and an empty DataTable
            ' with no columns is returned.
            If R.Tables.Count = 0 Then Return New DataTable()
            Return R.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the pages of one cheque book in the current company, adding the payment header's
        ''' FDate1, FDate2 and Tot and the names of the inserting and updating users.
        ''' </summary>
        Public Function Select_All(ByVal TR_ChequeBook_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim R As New DataSet
            Dim DataAdapter_ As New SqlDataAdapter

            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim MyCommand As New SqlCommand

            Try
                Dim SelectCmd_ As String = ""
                SelectCmd_ &= "SELECT A.*" & vbCrLf
                SelectCmd_ &= ",CPH.FDate1" & vbCrLf
                SelectCmd_ &= ",CPH.FDate2" & vbCrLf
                SelectCmd_ &= ",CPH.Tot" & vbCrLf
                SelectCmd_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                SelectCmd_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SelectCmd_ &= "FROM TR_ChequeBookPage A " & vbCrLf
                ' LEFT JOIN keeps pages with no payment header, with null FDate1, FDate2 and Tot;
                ' a page referenced by two headers appears twice.
                SelectCmd_ &= "LEFT JOIN TR_ChequePayH CPH ON A.RowID = CPH.TR_ChequeBookPage_ID" & vbCrLf
                SelectCmd_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectCmd_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' The (1=1) lets every following filter begin with AND.
                SelectCmd_ &= "WHERE (1=1)" & vbCrLf
                SelectCmd_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectCmd_ &= "AND (A.TR_ChequeBook_ID = @TR_ChequeBook_ID)" & vbCrLf
                SelectCmd_ &= vbCrLf

                Dim Cmd As String = ""
                ' READ UNCOMMITTED makes the query take no shared locks, so it can return rows
                ' from transactions that have not committed yet.
                Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Cmd &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as Q lets Where_ filter on the aliased columns such as
                ' InsertedBy_N, by plain name without the A. prefix.
                Cmd &= "(" & SelectCmd_ & ")Q" & vbCrLf
                Cmd &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended as raw SQL after WHERE (1=1), so it must be empty or begin
                ' with AND, for example "AND IsVoid = 0".
                Cmd &= Where_ & vbCrLf
                Cmd &= vbCrLf

                Connection_.Open()

                With MyCommand
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = Cmd
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_ChequeBook_ID", TR_ChequeBook_ID_)
                End With

                DataAdapter_.SelectCommand = MyCommand
                DataAdapter_.Fill(R)

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            If R.Tables.Count = 0 Then Return New DataTable()
            Return R.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the non-void pages of one cheque book that no payment header of the current
        ''' company uses, except the header passed in. When editing header 57, the page it already
        ''' holds is still offered; for a new header, pass an ID no header has so every used page is
        ''' excluded.
        ''' </summary>
        Public Function Select_NotUsedPages(ByVal TR_ChequeBook_ID_ As Long, ByVal TR_ChequePayH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim R As New DataSet
            Dim DataAdapter_ As New SqlDataAdapter

            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim MyCommand As New SqlCommand

            Try
                Dim SelectCmd_ As String = ""
                SelectCmd_ &= "SELECT A.*" & vbCrLf
                SelectCmd_ &= "FROM TR_ChequeBookPage A " & vbCrLf
                SelectCmd_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectCmd_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SelectCmd_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectCmd_ &= "AND (A.TR_ChequeBook_ID = @TR_ChequeBook_ID)" & vbCrLf
                SelectCmd_ &= "AND (A.IsVoid = 0)" & vbCrLf
                ' Under SQL NOT IN rules, a NULL TR_ChequeBookPage_ID in any other header of the
                ' company makes the test unknown for every page, and then no page is returned.
                SelectCmd_ &= "AND (A.RowID NOT IN(SELECT CPH.TR_ChequeBookPage_ID FROM TR_ChequePayH CPH WHERE (CPH.GN_Company_ID=@GN_Company_ID) AND (CPH.RowID <> @TR_ChequePayH_ID)))" & vbCrLf
                SelectCmd_ &= vbCrLf

                Dim Cmd As String = ""
                Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Cmd &= "SELECT * FROM " & vbCrLf
                Cmd &= "(" & SelectCmd_ & ")Q" & vbCrLf
                Cmd &= "WHERE (1=1) " & vbCrLf
                ' Where_ follows the same rules as in Select_All: raw SQL that must be empty or
                ' begin with AND.
                Cmd &= Where_ & vbCrLf
                Cmd &= vbCrLf

                Connection_.Open()

                With MyCommand
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = Cmd
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_ChequeBook_ID", TR_ChequeBook_ID_)
                    .Parameters.AddWithValue("@TR_ChequePayH_ID", TR_ChequePayH_ID_)
                End With

                DataAdapter_.SelectCommand = MyCommand
                DataAdapter_.Fill(R)

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            If R.Tables.Count = 0 Then Return New DataTable()
            Return R.Tables(0)
        End Function

#End Region

        ''' <summary>
        ''' Returns True when at least one payment header of the current company points at the given
        ''' page, so callers can tell whether the page is in use.
        ''' </summary>
        Public Function IsExist_In_TR_ChequePayH(ByVal RowID_ As Long) As Boolean

            Dim R As Boolean = False

            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim MyCommand As New SqlCommand
            Try

                Dim CI As Integer = CType(PublicVariables.CurrentCompanyInfo_.RowID, Integer)
                Dim FYI As Integer = CType(PublicVariables.CurrentFinancialYearInfo_.RowID, Integer)

                Dim Cmd As String = ""

                Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Cmd &= "SELECT COUNT(*) " & vbCrLf
                Cmd &= "FROM TR_ChequePayH A" & vbCrLf
                Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Counts headers rather than checking for existence, so a page used by several
                ' headers still gives a count above zero and a True result.
                Cmd &= "AND (A.TR_ChequeBookPage_ID = @TR_ChequeBookPage_ID)" & vbCrLf
                Cmd &= vbCrLf

                Connection_.Open()

                With MyCommand
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = Cmd
                    .Parameters.AddWithValue("@TR_ChequeBookPage_ID", RowID_)
                    .Parameters.AddWithValue("@GN_Company_ID", CI)
                End With

                Dim Cnt As Long = 0
                ' ExecuteScalar yields the COUNT, which goes through GetNumericValue with 0 as the
                ' fallback before the Int64 conversion.
                Cnt = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(MyCommand.ExecuteScalar(), 0D))
                If Cnt > 0 Then
                    R = True
                Else
                    R = False
                End If

            Catch Ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(Ex))
            Finally
                MyCommand = Nothing
                ' Closes the private connection whether or not the query failed.
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            Return R

        End Function
    End Class
End Namespace
