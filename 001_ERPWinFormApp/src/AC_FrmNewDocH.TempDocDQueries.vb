Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "AC_DocD Temp"
    ''' <summary>
    ''' Returns every line of the temporary voucher with display columns added: the account's full
    ''' code and name, the float name, the system name and the auto-document caption. The LEFT JOINs
    ''' keep a line even when its account or another reference is NULL; the added column is then
    ''' NULL.
    ''' </summary>
    Private Function Select_All_TempDocD() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT A.*" & vbCrLf
            str_Sql &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            str_Sql &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            str_Sql &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
            str_Sql &= ",FS.RowName AS GN_Fix_Systems_ID_N" & vbCrLf
            str_Sql &= ",FAD.Caption AS AC_Fix_AutoDoc_ID_N" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "LEFT JOIN AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN AC_ExpenseCenter_View ECV ON A.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN AC_Project_View PV ON A.AC_Project_ID = PV.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN GN_Fix_Systems FS ON A.GN_Fix_Systems_ID = FS.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN AC_Fix_AutoDoc FAD ON A.AC_Fix_AutoDoc_ID = FAD.RowID" & vbCrLf
            ' Rows come back in SortInDocH order, not RowID order. A reorder made through
            ' Update_TempDocD_SortInDocH shows up on the next reload, and gaps left by deletions
            ' do not affect the order.
            str_Sql &= "ORDER BY A.SortInDocH ASC" & vbCrLf
            str_Sql &= "" & vbCrLf
            str_Sql &= "" & vbCrLf
            str_Sql &= "" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            ' The isolation level is set in the same batch, so the joined permanent tables and
            ' views are read without waiting on other sessions' locks. A SET of this kind stays in
            ' force for the rest of the session, so later commands on cn_Temp inherit it.
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        If ds.Tables.Count = 0 Then ds.Tables.Add()
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the single temporary line whose RowID matches, or an empty table when none does.
    ''' </summary>
    Private Function Select_By_RowID_TempDocD(ByVal RowID_ As Long) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            ' The filter text names @RowID and the value is added below under that same name.
            ' Renaming one without the other breaks the query.
            cmd = SQL_Builder.Build_SelectAll_Command("#AC_DocD", "RowID = @RowID")
            With cmd
                .Connection = cn_Temp
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd = Nothing
            da = Nothing
        End Try

        If ds.Tables.Count = 0 Then ds.Tables.Add()
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Appends one line to the temporary table. Each reference argument uses -1 to mean none, and
    ''' that is turned into DBNull so the column holds NULL, which is what the validation queries
    ''' below test with IS NULL and IS NOT NULL. Returns True only when a row was written. On
    ''' SqlException the error is shown and False is returned.
    ''' </summary>
    Public Function Insert_TempDocD(ByVal AC_AccountTree_ID_ As Object, ByVal AC_AccountFloat_ID_ As Object, ByVal AC_ExpenseCenter_ID_ As Object, ByVal AC_Project_ID_ As Object, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal RowDesc_ As String, ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems, ByVal AC_Fix_AutoDoc_ID_ As Object, ByVal AutoDoc_Recognition_ As Object, ByVal AutoDocID_ As Object) As Boolean
        Dim result As Boolean = False
        Dim cmd As New SqlCommand

        Try
            If AC_AccountTree_ID_ = -1 Then
                AC_AccountTree_ID_ = System.DBNull.Value
            End If
            If AC_AccountFloat_ID_ = -1 Then
                AC_AccountFloat_ID_ = System.DBNull.Value
            End If
            If AC_ExpenseCenter_ID_ = -1 Then
                AC_ExpenseCenter_ID_ = System.DBNull.Value
            End If
            If AC_Project_ID_ = -1 Then
                AC_Project_ID_ = System.DBNull.Value
            End If
            If AC_Fix_AutoDoc_ID_ = -1 Then
                AC_Fix_AutoDoc_ID_ = System.DBNull.Value
            End If
            If AutoDoc_Recognition_ = -1 Then
                AutoDoc_Recognition_ = System.DBNull.Value
            End If
            If AutoDocID_ = -1 Then
                AutoDocID_ = System.DBNull.Value
            End If

            Dim new_RowID As String = "<<Sql_Keyword>> (SELECT ISNULL(MAX(RowID),0) + 1 FROM #AC_DocD) "

            Dim Tot_ As Decimal = 0
            If BedTot_ > 0 Then Tot_ = BedTot_
            ' Tot holds the positive side of the line. Bed 100 with Bes 0 gives 100, and Bed 0
            ' with Bes 250 gives 250. If both are positive, the Bes check runs last and wins, so
            ' 100 and 40 give 40. If neither is positive, Tot stays 0.
            If BesTot_ > 0 Then Tot_ = BesTot_

            ' SortInDocH is computed the same way, so a new line always lands after the current
            ' last line in display order, even after earlier lines were reordered.
            Dim new_SortInDocH As String = "<<Sql_Keyword>> (SELECT ISNULL(MAX(SortInDocH),0) + 1 FROM #AC_DocD) "

            ' FieldsName and FieldsValue are paired by position. Adding, removing or moving a
            ' column in one array without the other sends values to the wrong columns.
            Dim FieldsName As Object() = {"RowID", "AC_AccountTree_ID", "AC_AccountFloat_ID", "AC_ExpenseCenter_ID", "AC_Project_ID", "Tot", "BedTot", "BesTot", "SortInDocH", "RowDesc", "GN_Fix_Systems_ID", "AC_Fix_AutoDoc_ID", "AutoDoc_Recognition", "AutoDocID"}
            Dim FieldsValue As Object() = {new_RowID, AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, Tot_, BedTot_, BesTot_, new_SortInDocH, RowDesc_, GN_Fix_Systems_ID_, AC_Fix_AutoDoc_ID_, AutoDoc_Recognition_, AutoDocID_}

            cmd = SQL_Builder.Build_Insert_Command("#AC_DocD", FieldsName, FieldsValue)
            With cmd
                .Connection = cn_Temp
                Dim SAcc_Save As Integer = cmd.ExecuteNonQuery
                If SAcc_Save > 0 Then
                    result = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of one line: account, float, expense center, project, amounts
    ''' and description. RowID, SortInDocH, the system id and the auto-document fields keep their
    ''' values. The -1 to NULL rule and the Tot rule match Insert_TempDocD. Returns False when no
    ''' row has the given RowID.
    ''' </summary>
    Private Function Update_TempDocD(ByVal RowID_ As Long, ByVal AC_AccountTree_ID_ As Object, ByVal AC_AccountFloat_ID_ As Object, ByVal AC_ExpenseCenter_ID_ As Object, ByVal AC_Project_ID_ As Object, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim result As Boolean = False
        Dim cmd As New SqlCommand

        Try
            If AC_AccountTree_ID_ = -1 Then
                AC_AccountTree_ID_ = System.DBNull.Value
            End If
            If AC_AccountFloat_ID_ = -1 Then
                AC_AccountFloat_ID_ = System.DBNull.Value
            End If
            If AC_ExpenseCenter_ID_ = -1 Then
                AC_ExpenseCenter_ID_ = System.DBNull.Value
            End If
            If AC_Project_ID_ = -1 Then
                AC_Project_ID_ = System.DBNull.Value
            End If

            Dim Tot_ As Decimal = 0
            If BedTot_ > 0 Then Tot_ = BedTot_
            If BesTot_ > 0 Then Tot_ = BesTot_

            Dim FieldsName As Object() = {"AC_AccountTree_ID", "AC_AccountFloat_ID", "AC_ExpenseCenter_ID", "AC_Project_ID", "Tot", "BedTot", "BesTot", "RowDesc"}
            Dim FieldsValue As Object() = {AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, Tot_, BedTot_, BesTot_, RowDesc_}

            ' The builder's WHERE text uses @RowID, which is bound just below, so both names must
            ' stay identical.
            cmd = SQL_Builder.Build_Update_Command("#AC_DocD", FieldsName, FieldsValue, "(RowID = @RowID)")
            With cmd
                .Connection = cn_Temp
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim SAcc_Save As Integer = cmd.ExecuteNonQuery
                If SAcc_Save > 0 Then
                    result = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd.Dispose()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Removes one line. The columns passed to the builder are RowID and GN_Fix_Systems_ID with the
    ''' value No, and the result is True only when a row was actually removed. A SqlException here
    ''' shows no message, so the caller sees only False. Deleting leaves gaps in RowID and
    ''' SortInDocH. The next insert takes MAX+1, so a gap below the maximum is never refilled.
    ''' </summary>
    Private Function Delete_TempDocD(ByVal RowID_ As Long) As Boolean
        Dim result As Boolean = False
        Dim cmd As New SqlCommand

        Try
            Dim FieldsName As Object() = {"RowID", "GN_Fix_Systems_ID"}
            Dim FieldsValue As Object() = {RowID_, ERP_Common.Enums.GN_Fix_Systems.No}

            cmd = SQL_Builder.Build_Delete_Command("#AC_DocD", FieldsName, FieldsValue)
            With cmd
                .Connection = cn_Temp
                Dim SAcc_Save As Integer = cmd.ExecuteNonQuery
                If SAcc_Save > 0 Then
                    result = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Sets the display position of one line. Nothing here keeps positions unique. Moving a line
    ''' past another means changing the SortInDocH of each line involved, one call each, and the
    ''' order is only consistent once all of those calls succeed.
    ''' </summary>
    Private Function Update_TempDocD_SortInDocH(ByVal RowID_ As Long, ByVal SortInDocH_ As Long) As Boolean
        Dim result As Boolean = False
        Dim cmd As New SqlCommand

        Try
            Dim FieldsName As Object() = {"SortInDocH"}
            Dim FieldsValue As Object() = {SortInDocH_}

            cmd = SQL_Builder.Build_Update_Command("#AC_DocD", FieldsName, FieldsValue, "(RowID = @RowID)")
            With cmd
                .Connection = cn_Temp
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim SAcc_Save As Integer = cmd.ExecuteNonQuery
                If SAcc_Save > 0 Then
                    result = True
                End If
            End With
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd.Dispose()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Replaces the whole temporary voucher with the saved lines of voucher AC_DocH_ID_. The DELETE
    ''' empties #AC_DocD and the INSERT...SELECT copies the lines, both in one batch. RowID and
    ''' SortInDocH are copied unchanged, so lines keep their saved order and later inserts number
    ''' from above the saved maximum. Returns True whenever the batch runs without a SqlException,
    ''' including when the voucher has no lines and the table is left empty.
    ''' </summary>
    Private Function Insert_INTO_TempDocD_From_DocD(ByVal AC_DocH_ID_ As Long) As Boolean
        Dim result As Boolean = False
        Dim cmd As New SqlCommand

        Try
            Dim FA_CompanyID_ As Integer = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            Dim FA_FinancialYearID_ As Integer = CInt(ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)


            Dim str_Sql As String = ""
            str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Emptying first matters. Without it, loading a second voucher would mix its lines
            ' with those already present, and duplicate RowIDs could appear.
            str_Sql &= "DELETE FROM [#AC_DocD]; " & vbCrLf
            str_Sql &= "" & vbCrLf
            str_Sql &= "INSERT INTO [#AC_DocD]" & vbCrLf
            str_Sql &= "([RowID],[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
            str_Sql &= ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID],[RowDesc])" & vbCrLf
            str_Sql &= "SELECT " & vbCrLf
            str_Sql &= "A.[RowID],A.[AC_AccountTree_ID],A.[AC_AccountFloat_ID]" & vbCrLf
            str_Sql &= ",A.[AC_ExpenseCenter_ID],A.[AC_Project_ID],A.[Tot],A.[BedTot],A.[BesTot],A.[SortInDocH],A.[GN_Fix_Systems_ID],A.[AC_Fix_AutoDoc_ID],A.[AutoDoc_Recognition],A.[AutoDocID],A.[RowDesc]" & vbCrLf
            str_Sql &= "FROM [AC_DocD] A" & vbCrLf
            str_Sql &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            str_Sql &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Sql
                ' The voucher id is bound as a parameter rather than spliced into the SQL text.
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With

            cmd.ExecuteNonQuery()
            result = True
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Finally
            cmd = Nothing
        End Try

        Return result
    End Function

#Region "Account Not Last Level"

    ''' <summary>
    ''' Finds a line whose account has at least one child account, meaning it is not a leaf of the
    ''' account tree. The second join matches AC_AccountTree rows whose AC_AccountTree_ID points at
    ''' the line's account, and a single such row is enough. Lines with a NULL account drop out of
    ''' the INNER JOIN. TOP(1) has no ORDER BY, so which offending account comes back is not fixed.
    ''' An empty result means every line is on a leaf account.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_In_Last_Level() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT2 ON AT.RowID = AT2.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            ' Fill creates the result table even when no row matches, so callers tell pass from
            ' fail by the row count, not by whether a table exists.
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

#End Region

#Region "AccountFloat"

    ''' <summary>
    ''' Finds a line whose account requires a float but has none. Through ISNULL, a NULL
    ''' HasAccountFloat counts as 0, so such accounts never demand a float. An empty table means no
    ''' line breaks this rule; otherwise the one row holds the offending account id.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_1() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "WHERE (ISNULL(AT.HasAccountFloat,0) = 1)" & vbCrLf
            str_Sql &= "AND (A.AC_AccountFloat_ID IS NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The reverse check: a line that carries a float although its account's flag is 0 or NULL.
    ''' Together with the previous query, this makes float presence match the flag exactly. Example:
    ''' flag 1 with float NULL is caught above, flag NULL with float 7 is caught here, and flag 1
    ''' with float 7 passes both.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_2() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "WHERE (ISNULL(AT.HasAccountFloat,0) = 0)" & vbCrLf
            str_Sql &= "AND (A.AC_AccountFloat_ID IS NOT NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

#End Region

#Region "ExpenseCenter"

    ''' <summary>
    ''' The same rule for expense centers. HasExpenseCenter 1 with no AC_ExpenseCenter_ID is
    ''' reported, and a NULL flag counts as 0.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_1() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "WHERE (ISNULL(AT.HasExpenseCenter,0) = 1)" & vbCrLf
            str_Sql &= "AND (A.AC_ExpenseCenter_ID IS NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The reverse expense center check: an expense center set on a line whose account flag is 0 or
    ''' NULL. As with floats, the two queries together make presence match the flag.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_2() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "WHERE (ISNULL(AT.HasExpenseCenter,0) = 0)" & vbCrLf
            str_Sql &= "AND (A.AC_ExpenseCenter_ID IS NOT NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

#End Region

#Region "Project"

    ''' <summary>
    ''' The same rule for projects. A line whose account has HasProject 1 but whose AC_Project_ID is
    ''' NULL is reported, and the first such account id or an empty table comes back. A NULL
    ''' HasProject counts as 0 and never demands a project.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasProject_1() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Try
            Dim str_Sql As String = ""
            str_Sql &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
            str_Sql &= "FROM #AC_DocD A" & vbCrLf
            str_Sql &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            str_Sql &= "WHERE (ISNULL(AT.HasProject,0) = 1)" & vbCrLf
            str_Sql &= "AND (A.AC_Project_ID IS NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim str_Transaction As String = ""
            str_Transaction &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            str_Transaction &= str_Sql & vbCrLf
            str_Transaction &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = str_Transaction
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Throw
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds.Tables(0)
    End Function

#End Region

#End Region

End Class
