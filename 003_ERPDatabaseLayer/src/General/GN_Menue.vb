' Reads menu rows from the GN_Menue table and filters them by user access and by enabled system
' modules. Each query method opens its own connection from PublicVariables.CnString, fills a
' DataSet or DataTable, and closes the connection in Finally. Failures are not rethrown: they are
' written into PublicVariables.Err_ under a routine name built from ClassFullName_, so the caller
' gets an empty table or Nothing. Select_All builds an inner query by parent and active state and
' wraps it for caller filters. It then marks rows Deleted by access and module checks and commits
' them with AcceptChanges. GetImage returns the stored Img bytes of one row as a stream.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.GetSysCode
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System.IO


Namespace General
    Public Class GN_Menue
        ''' <summary>
        ''' Prefix joined with the method name to fill ErrRutine in every error handler below.
        ''' </summary>
        Private Const ClassFullName_ = "ERP_DatabaseLayer.General.GN_Menue."
        Public Const TableName_ = "GN_Menue"

        ''' <summary>
        ''' Column names used as keys when reading rows, as in dt_.Rows(I_)(GN_Menue.RowID), so they
        ''' must match the table's columns.
        ''' </summary>
        Public Const RowID = "RowID"
        Public Const GN_Menue_ID = "GN_Menue_ID"
        Public Const RowName = "RowName"
        Public Const Img = "Img"
        Public Const IsLeaf = "IsLeaf"
        Public Const LeafNodeFunctionType = "LeafNodeFunctionType"
        Public Const IsActive = "IsActive"
        Public Const RowDesc = "RowDesc"
        Public Const UniqueIdentifierValue = "UniqueIdentifierValue"

        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection As SqlConnection
            Get
                Return Connection_
            End Get
            Set(value As SqlConnection)
                Connection_ = value
            End Set
        End Property
        '=========================================== New Instances
        Public Sub New(ByVal _Transaction As SqlTransaction, _Connection As SqlConnection)
            Me.Transaction_ = _Transaction
            Me.Connection_ = _Connection
        End Sub
        Public Sub New()
        End Sub
        '=========================================== Select
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            ' Returns the row with the given RowID without its Img column. If the query fails,
            ' Fill never runs and DataSet_ has no table, so the check at the end returns a new
            ' empty DataTable instead of indexing Tables(0).
            Dim Cmd_ As SqlCommand
            ' This local shadows the Connection_ field, so this method works on its own new
            ' connection and not on the one given to the constructor.
            Dim Connection_ As SqlConnection
            Dim DataAdapter_ As SqlDataAdapter
            Dim DataSet_ As New DataSet
            Dim SQLStr_ As String


            DataAdapter_ = New SqlDataAdapter
            Connection_ = New SqlConnection(PublicVariables.CnString)
            Cmd_ = New SqlCommand

            Try
                SQLStr_ = ""
                SQLStr_ += "SELECT A.RowID, A.GN_Menue_ID, A.RowName, A.IsLeaf, A.LeafNodeFunctionType, A.IsActive, A.RowDesc " & vbNewLine
                SQLStr_ += "FROM GN_Menue A " & vbNewLine
                SQLStr_ += "WHERE (RowID = @RowID)" & vbNewLine
                SQLStr_ += "" & vbNewLine

                Connection_.Open()

                With Cmd_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = SQLStr_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DataAdapter_.SelectCommand = Cmd_
                DataAdapter_.Fill(DataSet_)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    ' Stores the VB error number and the SQL error code together as "number/code"
                    ' text.
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Cmd_.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then
                    Connection_.Close()
                End If
            End Try
            If DataSet_.Tables.Count = 0 Then Return New DataTable
            Return DataSet_.Tables(0)
        End Function

        ''' <summary>
        ''' With OnlyChildren_ True, a GN_Menue_ID_ of -1 gives the top-level rows, whose
        ''' GN_Menue_ID is NULL, and any other value gives that parent's direct children. With
        ''' False, the parent filter is dropped and rows of every depth come back.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal GN_Menue_ID_ As Object _
                                  , ByVal CheckUserAccess_ As Boolean, ByVal Where_ As String _
                                  , Optional ByVal OnlyChildren_ As Boolean = True) As DataTable
            Dim Cmd_ As SqlCommand
            Dim Connection_ As SqlConnection
            Dim DataAdapter_ As SqlDataAdapter
            Dim DataTable_ As DataTable = New DataTable
            Dim I_ As Integer


            DataAdapter_ = New SqlDataAdapter
            Connection_ = New SqlConnection(PublicVariables.CnString)
            Cmd_ = New SqlCommand

            Try
                Dim IsActiveStr_ As String = ""
                ' Each fragment starts with "and" because it is appended after the WHERE (1=1)
                ' clause; All adds nothing.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        IsActiveStr_ = ""
                    Case Enums.IsActive.Active
                        IsActiveStr_ = "and (A.IsActive=1)"
                    Case Enums.IsActive.UnActive
                        IsActiveStr_ = "and (A.IsActive=0)"
                End Select


                Dim FinalQuery_ As String = ""
                FinalQuery_ += "SELECT A.RowID, A.GN_Menue_ID, A.RowName, A.IsLeaf, A.LeafNodeFunctionType, A.IsActive, A.RowDesc" & vbNewLine
                FinalQuery_ += "FROM GN_Menue A " & vbNewLine
                FinalQuery_ += "WHERE (1=1)" & vbNewLine
                ' The empty branch leaves the query without any parent condition.
                If Not OnlyChildren_ Then
                ElseIf GN_Menue_ID_ = -1 Then
                    FinalQuery_ += "AND (A.GN_Menue_ID IS NULL)" & vbNewLine
                Else
                    FinalQuery_ += "AND (A.GN_Menue_ID = @GN_Menue_ID)" & vbNewLine
                End If
                FinalQuery_ += "" & IsActiveStr_ & vbNewLine


                Dim WFinalQuery_ As String = ""
                ' The inner query runs as derived table Q under READ UNCOMMITTED, so Where_
                ' filters on Q's column names. Where_ is pasted in as text, so callers pass an
                ' empty string or a fragment beginning with AND.
                WFinalQuery_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                WFinalQuery_ += "SELECT * FROM " & vbNewLine
                WFinalQuery_ += "(" & FinalQuery_ & ")Q" & vbNewLine
                WFinalQuery_ += "WHERE (1=1) " & vbNewLine
                WFinalQuery_ += "" & Where_ & vbNewLine
                WFinalQuery_ += "" & vbNewLine

                Connection_.Open()

                With Cmd_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = WFinalQuery_
                    ' The parameter is added in every case; when no @GN_Menue_ID appears in the
                    ' text, the SQL simply ignores it.
                    .Parameters.AddWithValue("@GN_Menue_ID", GN_Menue_ID_)
                End With

                DataAdapter_.SelectCommand = Cmd_
                DataAdapter_.Fill(DataTable_)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Cmd_.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then
                    Connection_.Close()
                End If
            End Try

            ' Sets every row to Unchanged, so Delete below only marks a row instead of removing
            ' it. This keeps row indexes in DataTable_ aligned with the copy.
            DataTable_.AcceptChanges()


            If CheckUserAccess_ = True Then
                ' Values are read from the copy while deletions go to DataTable_. Reading a row
                ' already marked Deleted would throw, and the copy avoids that.
                Dim dt_ As DataTable = DataTable_.Copy
                For I_ = 0 To dt_.Rows.Count - 1
                    ' A row the user may not open is dropped at once, and GoTo Cont skips the
                    ' module checks for it.
                    If Functions.IsAccessMenue(CType(dt_.Rows(I_)(GN_Menue.RowID), Long), False) = False Then
                        DataTable_.Rows(I_).Delete()
                        GoTo Cont
                    End If

                    ' Each module check drops only the row whose RowID equals that code while its
                    ' GetSySCode_ flag is False. For example, with GetSySCode_TR False, the row
                    ' with RowID 102 is marked Deleted. GetNumericValue falls back to -1, which
                    ' matches none of the codes.
                    If GetSySCode_AC() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 101 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If
                    If GetSySCode_TR() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 102 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If
                    If GetSySCode_WF() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 70 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If
                    If GetSySCode_WH() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 202 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If
                    If GetSySCode_PR() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 203 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If
                    If GetSySCode_SL() = False Then
                        If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 204 Then
                            DataTable_.Rows(I_).Delete()
                            GoTo Cont
                        End If
                    End If

                    ' These four RowIDs are dropped whenever access is checked, regardless of any
                    ' module flag.
                    If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 20 Then
                        DataTable_.Rows(I_).Delete()
                        GoTo Cont
                    End If

                    If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 40 Then
                        DataTable_.Rows(I_).Delete()
                        GoTo Cont
                    End If

                    If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 900 Then
                        DataTable_.Rows(I_).Delete()
                        GoTo Cont
                    End If

                    If GetNumericValue(dt_.Rows(I_)(GN_Menue.RowID), -1) = 902 Then
                        DataTable_.Rows(I_).Delete()
                        GoTo Cont
                    End If
' Shared target for every removal, so each row is deleted at most once.
Cont:
                Next
            End If

            ' The search (OnlyChildren_ = False) lists leaves at any depth, so the leaves under a
            ' module that GetSysCode closes are taken out too, as the module's own row is above.
            If CheckUserAccess_ AndAlso Not OnlyChildren_ Then
                ' Deleted rows are skipped because reading their values throws. Matching is by
                ' text prefix, so with GetSySCode_SL False, a RowID of 20415 starts with "204" and
                ' is removed. Delete only changes RowState, so the loop keeps iterating the same
                ' rows.
                For Each Row_ As DataRow In DataTable_.Rows
                    If Row_.RowState = DataRowState.Deleted Then Continue For
                    Dim Code_ As String = CStr(Row_(GN_Menue.RowID))
                    If (Not GetSySCode_AC() AndAlso Code_.StartsWith("101")) OrElse (Not GetSySCode_TR() AndAlso Code_.StartsWith("102")) _
                       OrElse (Not GetSySCode_WF() AndAlso Code_.StartsWith("70")) OrElse (Not GetSySCode_WH() AndAlso Code_.StartsWith("202")) _
                       OrElse (Not GetSySCode_PR() AndAlso Code_.StartsWith("203")) OrElse (Not GetSySCode_SL() AndAlso Code_.StartsWith("204")) Then Row_.Delete()
                Next
            End If

            ' Commits the deletions so the marked rows leave the table and the caller sees only
            ' the kept ones.
            DataTable_.AcceptChanges()
            Return DataTable_
        End Function


        Public Function GetImage(ByVal RowID_ As Long) As MemoryStream
            ' Returns a MemoryStream over the Img bytes of the row with RowID_. Any failure is
            ' logged to Err_ and the function ends without a Return, giving Nothing. This includes
            ' no matching row, where Rows(0) throws, and an Img value that cannot be cast to
            ' Byte().
            Dim cn As New SqlConnection(PublicVariables.CnString)


            Try
                cn.Open()

                Dim da As New SqlDataAdapter("SELECT Img FROM GN_Menue" _
                & " WHERE RowID = @RowID", cn)

                da.SelectCommand.CommandType = CommandType.Text
                da.SelectCommand.Parameters.AddWithValue("@RowID", RowID_)

                Dim DS As New DataSet()
                da.Fill(DS)

                ' Only the first row is read; RowID_ is expected to select exactly one row.
                Dim dr As DataRow = DS.Tables(0).Rows(0)
                Dim byteData() As Byte = CType(dr(GN_Menue.Img), Byte())

                Dim _memoryStream As MemoryStream = New MemoryStream(byteData)

                ' Closed before returning; the Finally check on State then leaves it alone.
                cn.Close()

                Return _memoryStream
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "GetImage"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "GetImage"
                End With
            Finally
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Function

    End Class
End Namespace
