' Stages the lines of one accounting voucher in the session temp table #AC_DocD so they can be
' edited before they are written to AC_DocD. Create_TempTable_AC_DocD has to run first. Every
' method here, like Insert_INTO_DocD_From_TempDocD, which writes the lines back, uses cn_Temp,
' because a # table is visible only on the connection that created it and is dropped when that
' connection closes. Lines arrive either all at once from a saved voucher through
' Insert_INTO_TempDocD_From_DocD or one at a time through Insert_TempDocD. They are then changed,
' deleted and reordered by RowID, and read back sorted by SortInDocH. The Select_First_ queries
' each return the first staged line's account that breaks one rule tied to AC_AccountTree flags or
' tree level. A SqlException is shown through Msg.ErrSql and reported as False or an empty table,
' and it is never rethrown.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_WinFormApp.AmirComponent_SearchItem

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "Sql"

#Region "Temp"

    ''' <summary>
    ''' Creates the session's line table once. Running it again on the same session fails because
    ''' the table already exists; the error is shown and False is returned.
    ''' </summary>
    Private Function Create_TempTable_AC_DocD() As Boolean
        ' res stays False unless the CREATE statement completes, so any SqlException, including
        ' the one raised when #AC_DocD already exists, ends in False.
        Dim res As Boolean = False

        Dim cmd As New SqlCommand
        Try
            Dim SqlStr As String
            Try
                '------------------
                SqlStr = ""
                ' Apart from RowID, the columns are exactly those that
                ' Insert_INTO_DocD_From_TempDocD copies into AC_DocD. Company, financial year and
                ' voucher header are left out because that method takes them from the session and
                ' its argument. A column added here must also be added to that copy to be saved.
                SqlStr &= "CREATE TABLE #AC_DocD(" & vbCrLf
                ' RowID has no IDENTITY; Insert_TempDocD supplies MAX+1 itself.
                SqlStr &= "[RowID] bigint primary key NOT NULL," & vbCrLf
                SqlStr &= "[AC_AccountTree_ID] bigint  NULL," & vbCrLf
                SqlStr &= "[AC_AccountFloat_ID] bigint NULL," & vbCrLf
                SqlStr &= "[AC_ExpenseCenter_ID] bigint NULL," & vbCrLf
                SqlStr &= "[AC_Project_ID] bigint NULL," & vbCrLf
                ' Tot holds the single line amount that Insert_TempDocD and Update_TempDocD derive
                ' from BedTot and BesTot. Nothing here checks it against them, so rows copied from
                ' AC_DocD keep whatever Tot was saved.
                SqlStr &= "[Tot] money NULL," & vbCrLf
                SqlStr &= "[BedTot] money  NULL," & vbCrLf
                SqlStr &= "[BesTot] money  NULL," & vbCrLf
                SqlStr &= "[SortInDocH] bigint NULL," & vbCrLf
                ' NOT NULL, so every insert must carry a system value. Insert_TempDocD always
                ' passes its enum argument.
                SqlStr &= "[GN_Fix_Systems_ID] TINYINT NOT NULL," & vbCrLf
                SqlStr &= "[AC_Fix_AutoDoc_ID] SMALLINT NULL," & vbCrLf
                SqlStr &= "[AutoDocID] bigint NULL," & vbCrLf
                SqlStr &= "[AutoDoc_Recognition] SMALLINT NULL," & vbCrLf
                ' RowDesc is limited to 500 characters. Under the ANSI_WARNINGS setting that
                ' SqlClient sessions use by default, a longer description makes SQL Server reject
                ' the insert or update with a truncation error, which the methods below report as
                ' False.
                SqlStr &= "[RowDesc] nvarchar(500) NULL)" & vbCrLf
                SqlStr &= vbCrLf

                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr
                End With
                cmd.ExecuteNonQuery()

                res = True
                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd = Nothing
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Returns every staged line with all columns of #AC_DocD plus display text: the full account
    ''' code and name, and the floating account, system and auto-document names. A suffix of _C
    ''' marks a code and _N marks a name.
    ''' </summary>
    Private Function Select_All_TempDocD() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                SqlStr &= "SELECT A.*" & vbCrLf
                ' FullRowCode and FullRowName come from AC_AccountTree_View, so the account's
                ' display text follows that view rather than the AC_AccountTree table used by the
                ' validation queries.
                SqlStr &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                SqlStr &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                SqlStr &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
                SqlStr &= ",FS.RowName AS GN_Fix_Systems_ID_N" & vbCrLf
                SqlStr &= ",FAD.Caption AS AC_Fix_AutoDoc_ID_N" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                ' The LEFT JOINs keep every staged line even when an ID is NULL or has no match.
                ' The matching _C and _N columns are then NULL instead of the line being dropped.
                ' The row count equals the number of staged lines as long as each joined RowID is
                ' unique in its view or table.
                SqlStr &= "LEFT JOIN AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_ExpenseCenter_View ECV ON A.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_Project_View PV ON A.AC_Project_ID = PV.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN GN_Fix_Systems FS ON A.GN_Fix_Systems_ID = FS.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_Fix_AutoDoc FAD ON A.AC_Fix_AutoDoc_ID = FAD.RowID" & vbCrLf
                ' Lines come back in SortInDocH order, not RowID order.
                SqlStr &= "ORDER BY A.SortInDocH ASC" & vbCrLf
                SqlStr &= vbCrLf
                SqlStr &= vbCrLf
                SqlStr &= vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                ' SET TRANSACTION ISOLATION LEVEL stays in force for the rest of the session.
                ' After this runs, every later statement on cn_Temp also reads uncommitted data.
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        ' If the fill failed, the message is shown and Ds holds no table, so an empty table is
        ' returned instead.
        If Ds.Tables.Count = 0 Then
            Return New DataTable
        End If
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Reads the raw columns of one staged line, without the display names that Select_All_TempDocD
    ''' adds. RowID is the primary key, so the table has one row. It has none when the RowID was
    ''' deleted or never existed, and a failed fill also gives an empty table.
    ''' </summary>
    Private Function Select_By_RowID_TempDocD( _
           ByVal RowID_ As Long) As DataTable

        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Try
                '------------------
                cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command("#AC_DocD", "RowID = @RowID")

                With cmd
                    .Connection = cn_Temp
                    ' The builder's command replaces the SqlCommand created above. @RowID is added
                    ' here and must match the name used in the condition text passed to the
                    ' builder.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd = Nothing
            Da = Nothing
        End Try

        ' A caller cannot tell a missing line from a failed read by the row count alone, because
        ' both give zero rows. Only the failure shows a message.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Adds one line after all current ones. Reference arguments use -1 to mean no value, and
    ''' amounts come as separate debit and credit. The database picks the new RowID and SortInDocH,
    ''' so this call does not tell the caller the RowID; the lines have to be read back to find it.
    ''' </summary>
    Public Function Insert_TempDocD( _
         ByVal AC_AccountTree_ID_ As Object, _
         ByVal AC_AccountFloat_ID_ As Object, _
         ByVal AC_ExpenseCenter_ID_ As Object, _
         ByVal AC_Project_ID_ As Object, _
         ByVal BedTot_ As Decimal, _
         ByVal BesTot_ As Decimal, _
         ByVal RowDesc_ As String, _
         ByVal GN_Fix_Systems_ID_ As Enums.GN_Fix_Systems, _
         ByVal AC_Fix_AutoDoc_ID_ As Object, _
        ByVal AutoDoc_Recognition_ As Object, _
        ByVal AutoDocID_ As Object) As Boolean

        Dim res As Boolean = False


        Dim cmd As New SqlCommand
        Try
            Dim Fields() As Object
            Dim FieldsVal() As Object
            Dim RowID As String
            Dim Tot As Decimal
            Dim SortInDocH As String
            Dim Res_i As Integer
            Try
                '-------------
                If AC_AccountTree_ID_ = -1 Then
                    AC_AccountTree_ID_ = DBNull.Value
                End If
                If AC_AccountFloat_ID_ = -1 Then
                    AC_AccountFloat_ID_ = DBNull.Value
                End If
                If AC_ExpenseCenter_ID_ = -1 Then
                    AC_ExpenseCenter_ID_ = DBNull.Value
                End If
                If AC_Project_ID_ = -1 Then
                    AC_Project_ID_ = DBNull.Value
                End If
                If AC_Fix_AutoDoc_ID_ = -1 Then
                    AC_Fix_AutoDoc_ID_ = DBNull.Value
                End If
                If AutoDoc_Recognition_ = -1 Then
                    AutoDoc_Recognition_ = DBNull.Value
                End If
                If AutoDocID_ = -1 Then
                    AutoDocID_ = DBNull.Value
                End If

                ' RowID is not taken from the caller. The value is subquery text that gives
                ' MAX(RowID)+1 at insert time. On an empty table the first line gets 1; with
                ' RowIDs 1, 2 and 5 the next line gets 6.
                RowID = "<<Sql_Keyword>> (SELECT ISNULL(MAX(RowID),0) + 1 FROM #AC_DocD) "
                ' When both sides are positive, the credit amount wins. Debit 100 and credit 0
                ' give Tot 100; debit 0 and credit 250 give 250; debit 100 and credit 40 give 40;
                ' zero or negative on both sides gives 0.
                Tot = 0
                ' Amounts are compared only with > 0. A negative debit or credit is still written
                ' unchanged to BedTot or BesTot but never becomes Tot.
                If BedTot_ > 0 Then
                    Tot = BedTot_
                End If
                If BesTot_ > 0 Then
                    Tot = BesTot_
                End If
                ' SortInDocH is numbered the same way but separately from RowID, so after lines
                ' are reordered the two no longer match. A new line always goes after the current
                ' highest sort number.
                SortInDocH = "<<Sql_Keyword>> (SELECT ISNULL(MAX(SortInDocH),0) + 1 FROM #AC_DocD) "
                '------------------
                Fields = New Object() {"RowID", "AC_AccountTree_ID", "AC_AccountFloat_ID", "AC_ExpenseCenter_ID", "AC_Project_ID", "Tot", "BedTot", "BesTot", "SortInDocH", "RowDesc", "GN_Fix_Systems_ID", "AC_Fix_AutoDoc_ID", "AutoDoc_Recognition", "AutoDocID"}
                ' Each name in Fields has its value at the same index in FieldsVal, so adding or
                ' moving a column means editing both arrays in step.
                FieldsVal = New Object() {RowID, AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, Tot, BedTot_, BesTot_, SortInDocH, RowDesc_, GN_Fix_Systems_ID_, AC_Fix_AutoDoc_ID_, AutoDoc_Recognition_, AutoDocID_}

                ' The builder's command replaces the SqlCommand created above, and only its
                ' connection is set here.
                cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command("#AC_DocD", Fields, FieldsVal)
                With cmd
                    .Connection = cn_Temp
                End With
                Res_i = cmd.ExecuteNonQuery

                ' Returns True only when the row was written. A SqlException shows a message and
                ' returns False.
                If Res_i > 0 Then
                    res = True
                End If
                '------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try

        Finally
            cmd = Nothing
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Changes only the account, floating account, cost centre, project, amounts and description.
    ''' SortInDocH, the system column and the auto-document columns keep their values. Tot is
    ''' recomputed with the same rule as in Insert_TempDocD.
    ''' </summary>
    Private Function Update_TempDocD( _
               ByVal RowID_ As Long, _
               ByVal AC_AccountTree_ID_ As Object, _
               ByVal AC_AccountFloat_ID_ As Object, _
                ByVal AC_ExpenseCenter_ID_ As Object, _
               ByVal AC_Project_ID_ As Object, _
               ByVal BedTot_ As Decimal, _
               ByVal BesTot_ As Decimal, _
               ByVal RowDesc_ As String _
               ) As Boolean
        Dim res As Boolean = False

        Dim cmd As New SqlCommand
        Try
            Dim Fields() As Object
            Dim FieldsVal() As Object
            Dim Tot As Decimal
            Dim Res_i As Integer
            Try
                '-------------
                If AC_AccountTree_ID_ = -1 Then
                    AC_AccountTree_ID_ = DBNull.Value
                End If
                If AC_AccountFloat_ID_ = -1 Then
                    AC_AccountFloat_ID_ = DBNull.Value
                End If
                If AC_ExpenseCenter_ID_ = -1 Then
                    AC_ExpenseCenter_ID_ = DBNull.Value
                End If
                If AC_Project_ID_ = -1 Then
                    AC_Project_ID_ = DBNull.Value
                End If

                Tot = 0
                If BedTot_ > 0 Then
                    Tot = BedTot_
                End If
                If BesTot_ > 0 Then
                    Tot = BesTot_
                End If
                '------------------
                Fields = New Object() {"AC_AccountTree_ID", "AC_AccountFloat_ID", "AC_ExpenseCenter_ID", "AC_Project_ID", "Tot", "BedTot", "BesTot", "RowDesc"}
                FieldsVal = New Object() {AC_AccountTree_ID_, AC_AccountFloat_ID_, AC_ExpenseCenter_ID_, AC_Project_ID_, Tot, BedTot_, BesTot_, RowDesc_}

                cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command("#AC_DocD", Fields, FieldsVal, "(RowID = @RowID)")
                With cmd
                    .Connection = cn_Temp
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                ' When no line has this RowID, no row is affected and the method returns False
                ' without showing any message.
                Res_i = cmd.ExecuteNonQuery

                If Res_i > 0 Then
                    res = True
                End If
                '------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try

        Finally
            cmd.Dispose()
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Removes one staged line by RowID. The remaining lines keep their RowID and SortInDocH, so
    ''' gaps are left. With RowIDs 1, 2 and 5, deleting 5 makes the next Insert_TempDocD use 3,
    ''' while deleting 2 leaves the next one at 6.
    ''' </summary>
    Private Function Delete_TempDocD( _
            ByVal RowID_ As Long) As Boolean

        Dim res As Boolean = False

        Dim cmd As New SqlCommand
        Try
            Dim Fields() As Object
            Dim FieldsVal() As Object
            Dim Res_i As Integer
            Try
                '------------------
                Fields = New Object() {"RowID", "GN_Fix_Systems_ID"}
                ' The delete also matches GN_Fix_Systems_ID against ERP_Programming. A line
                ' carrying another system value stays in the table, and the call returns False.
                FieldsVal = New Object() {RowID_, Enums.GN_Fix_Systems.ERP_Programming}

                cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command("#AC_DocD", Fields, FieldsVal)
                With cmd
                    .Connection = cn_Temp
                End With
                Res_i = cmd.ExecuteNonQuery

                If Res_i > 0 Then
                    res = True
                End If
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd = Nothing
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Sets only the sort position. RowID is unchanged, so the order from Select_All_TempDocD
    ''' changes without renumbering lines.
    ''' </summary>
    Private Function Update_TempDocD_SortInDocH( _
              ByVal RowID_ As Long, _
              ByVal SortInDocH_ As Long) As Boolean
        ' Nothing here keeps SortInDocH unique. Swapping two lines takes two calls, and between
        ' them, or if one fails, both lines can share a number. ORDER BY SortInDocH then lists
        ' those lines in no fixed order.
        Dim res As Boolean = False

        Dim cmd As New SqlCommand
        Try
            Dim Fields() As Object
            Dim FieldsVal() As Object
            Dim Res_i As Integer
            Try
                '------------------
                Fields = New Object() {"SortInDocH"}
                FieldsVal = New Object() {SortInDocH_}

                cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command("#AC_DocD", Fields, FieldsVal, "(RowID = @RowID)")
                With cmd
                    .Connection = cn_Temp
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Res_i = cmd.ExecuteNonQuery

                If Res_i > 0 Then
                    res = True
                End If
                '------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try

        Finally
            cmd.Dispose()
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Loads a saved voucher's lines into the staging table and replaces whatever it held. Rows are
    ''' matched only by AC_DocH_ID; the company and financial year are not part of the filter.
    ''' </summary>
    Private Function Insert_INTO_TempDocD_From_DocD( _
 ByVal AC_DocH_ID_ As Long) As Boolean

        Dim res As Boolean = False


        Dim cmd As New SqlCommand
        Try

            Dim GN_CompanyInfo_ID As Integer
            Dim GN_FinancialYearInfo_ID As Integer

            Dim SqlStr As String

            Try
                '-------------
                GN_CompanyInfo_ID = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                GN_FinancialYearInfo_ID = CInt(PublicVariables.CurrentFinancialYearInfo_.RowID)

                '------------------
                SqlStr = ""
                ' Because this comes first in the batch, the copy reads AC_DocD without waiting on
                ' other transactions' locks. Lines that another session has written but not yet
                ' committed can therefore be staged.
                SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Clears the lines before the copy so the temp table holds only this voucher's
                ' lines. The two statements are not in a transaction, so the DELETE stays in
                ' effect if the INSERT fails.
                SqlStr &= "DELETE FROM [#AC_DocD]; " & vbCrLf
                SqlStr &= vbCrLf
                SqlStr &= "INSERT INTO [#AC_DocD]" & vbCrLf
                SqlStr &= "([RowID],[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
                SqlStr &= ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID],[RowDesc])" & vbCrLf
                SqlStr &= "SELECT " & vbCrLf
                ' Saved RowID and SortInDocH values are copied as they are, so lines added later
                ' continue numbering after the highest saved values.
                SqlStr &= "A.[RowID],A.[AC_AccountTree_ID],A.[AC_AccountFloat_ID]" & vbCrLf
                ' GN_Fix_Systems_ID and the auto-document columns come over unchanged. A line
                ' saved with a system value other than ERP_Programming therefore cannot be removed
                ' by Delete_TempDocD once it is loaded here.
                SqlStr &= ",A.[AC_ExpenseCenter_ID],A.[AC_Project_ID],A.[Tot],A.[BedTot],A.[BesTot],A.[SortInDocH],A.[GN_Fix_Systems_ID],A.[AC_Fix_AutoDoc_ID],A.[AutoDoc_Recognition],A.[AutoDocID],A.[RowDesc]" & vbCrLf
                SqlStr &= "FROM [AC_DocD] A" & vbCrLf
                SqlStr &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
                SqlStr &= vbCrLf

                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                cmd.ExecuteNonQuery()

                ' True is returned even when the voucher has no lines; the table is then just
                ' empty.
                res = True
                '------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try

        Finally
            cmd = Nothing
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns at most one account ID of a staged line posted to an account that has children. If
    ''' account 10 is the parent of 11 and 12, a line on 10 is returned, while a line on 11 passes
    ''' as long as no account has 11 as its parent.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_In_Last_Level() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                ' A line's account fails this check when another account has it as its parent,
                ' that is, when it is not a leaf. TOP(1) has no ORDER BY, so which failing account
                ' comes back is not fixed. An empty table means no line failed.
                SqlStr &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                ' The inner join skips lines whose account is NULL, so this check and the ones
                ' below never report such lines.
                SqlStr &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                ' Each child of the line's account adds one joined row, so an account with three
                ' children yields three matches for the same line. TOP(1) reduces them to one.
                SqlStr &= "INNER JOIN AC_AccountTree AT2 ON AT.RowID = AT2.AC_AccountTree_ID" & vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        ' Ds holds no table only when Fill threw. A query that ran but found no failing line still
        ' yields a table with zero rows, so the row count, not the table count, tells whether a
        ' line failed.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Together with the _2 query, this requires that a line have a floating account exactly when
    ''' its account's HasAccountFloat is 1. Flag 1 with no floating account fails here, and flag 0
    ''' or NULL with a floating account fails in _2. The other two combinations pass. Zero rows
    ''' means that no line failed or that the query failed.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_1() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                ' Reports a line whose account requires a floating account but has none. A NULL
                ' HasAccountFloat counts as 0, not required.
                SqlStr &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                SqlStr &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                SqlStr &= "WHERE (ISNULL(AT.HasAccountFloat,0) = 1)" & vbCrLf
                SqlStr &= "AND (A.AC_AccountFloat_ID IS NULL)" & vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns at most one account ID. When several lines fail, which one is reported is not fixed,
    ''' since TOP(1) has no ORDER BY.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasAccountFloat_2() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                ' The reverse rule: a line has a floating account on an account whose
                ' HasAccountFloat is 0 or NULL.
                SqlStr &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                SqlStr &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                SqlStr &= "WHERE (ISNULL(AT.HasAccountFloat,0) = 0)" & vbCrLf
                SqlStr &= "AND (A.AC_AccountFloat_ID IS NOT NULL)" & vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Follows the same pattern as the floating-account pair, for cost centres: _1 finds a line
    ''' missing a required cost centre, and _2 finds a line carrying one its account does not take.
    ''' Like every Select_First_ query, it reads only #AC_DocD, so lines must be staged before it
    ''' runs.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_1() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                ' Reports a line whose account requires a cost centre but has none. A NULL
                ' HasExpenseCenter counts as not required.
                SqlStr &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                SqlStr &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                SqlStr &= "WHERE (ISNULL(AT.HasExpenseCenter,0) = 1)" & vbCrLf
                SqlStr &= "AND (A.AC_ExpenseCenter_ID IS NULL)" & vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' This is the only place that catches such a line, because Insert_TempDocD and Update_TempDocD
    ''' store any cost centre other than -1 without looking at the account's HasExpenseCenter.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasExpenseCenter_2() As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlStr As String, SqlStr_Start As String
            Dim cmd_TEXT As String

            Try
                '------------------
                SqlStr = ""
                ' The reverse rule: a cost centre is given on an account whose HasExpenseCenter is
                ' 0 or NULL.
                SqlStr &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
                SqlStr &= "FROM #AC_DocD A" & vbCrLf
                SqlStr &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                SqlStr &= "WHERE (ISNULL(AT.HasExpenseCenter,0) = 0)" & vbCrLf
                SqlStr &= "AND (A.AC_ExpenseCenter_ID IS NOT NULL)" & vbCrLf
                SqlStr &= vbCrLf

                '------------------
                SqlStr_Start = ""
                SqlStr_Start &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlStr_Start &= SqlStr & vbCrLf
                SqlStr_Start &= vbCrLf

                '------------------
                cmd_TEXT = SqlStr_Start
                With cmd
                    .Connection = cn_Temp
                    .CommandType = CommandType.Text
                    .CommandText = cmd_TEXT
                End With

                Da.SelectCommand = cmd
                Da.Fill(Ds)

                '------------------
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
            End Try
        Finally
            cmd.Dispose()
            Da.Dispose()
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function


#End Region

#End Region

End Class
