' Supports the document-entry form with checks and a save step that work on a temp table of detail
' rows, #AC_DocD, through the connection cn_Temp. It also restores and stores the form size, and
' toggles the detail panel. The two Select_First functions each return at most one account ID
' whose project setting disagrees with its row. Insert_INTO_DocD_From_TempDocD replaces a header's
' stored rows with the temp rows inside a caller's transaction. All three rely on #AC_DocD
' existing on cn_Temp, because a local temp table is only visible to the session that created it.
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_Common

Partial Public Class AC_FrmNewDocH
    Inherits System.Windows.Forms.Form

#Region "Function"
    ''' <summary>
    ''' Returns one row if any temp row uses an account with HasProject = 1 but has no project. An
    ''' empty table means no row fails this check.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasProject_1() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Dim Str_SQL As String = ""
        Str_SQL &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
        Str_SQL &= "FROM #AC_DocD A" & vbCrLf
        Str_SQL &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
        ' ISNULL makes an account with a NULL flag count as not requiring a project, so such rows
        ' never match here.
        Str_SQL &= "WHERE (ISNULL(AT.HasProject,0) = 1)" & vbCrLf
        Str_SQL &= "AND (A.AC_Project_ID IS NULL)" & vbCrLf
        Str_SQL &= "" & vbCrLf

        Dim Str_Run_SQL As String = ""
        ' Under read uncommitted, the read of AC_AccountTree does not wait on locks held by other
        ' sessions, and it may see uncommitted changes.
        Str_Run_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        Str_Run_SQL &= Str_SQL & vbCrLf
        Str_Run_SQL &= "" & vbCrLf

        Try
            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = Str_Run_SQL
            End With

            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex_Sql As SqlException
            ' After the message is shown, the DataSet stays empty, so the caller gets an empty
            ' table, the same result as when no row fails the check.
            Call Msg.ErrSql(Msg.GetFarsiException(ex_Sql))
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Mirrors the function above. It returns one account ID where a project is set on a row whose
    ''' account has HasProject 0 or NULL.
    ''' </summary>
    Private Function Select_First_AC_AccountTree_ID_Not_Valid_HasProject_2() As DataTable
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim cmd As New SqlCommand

        Dim Str_SQL As String = ""
        Str_SQL &= "SELECT TOP(1) A.AC_AccountTree_ID" & vbCrLf
        Str_SQL &= "FROM #AC_DocD A" & vbCrLf
        Str_SQL &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
        Str_SQL &= "WHERE (ISNULL(AT.HasProject,0) = 0)" & vbCrLf
        Str_SQL &= "AND (A.AC_Project_ID IS NOT NULL)" & vbCrLf
        Str_SQL &= "" & vbCrLf

        Dim Str_Run_SQL As String = ""
        Str_Run_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        Str_Run_SQL &= Str_SQL & vbCrLf
        Str_Run_SQL &= "" & vbCrLf

        Try
            With cmd
                .Connection = cn_Temp
                .CommandType = CommandType.Text
                .CommandText = Str_Run_SQL
            End With

            da.SelectCommand = cmd
            da.Fill(ds)

        Catch ex_Sql As SqlException
            Call Msg.ErrSql(Msg.GetFarsiException(ex_Sql))
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True only when both the delete and the insert ran. On a SqlException it shows the
    ''' message and returns False, and any rollback is left to whoever owns tran_.
    ''' </summary>
    Private Function Insert_INTO_DocD_From_TempDocD(ByVal tran_ As SqlTransaction, _
                                                             ByVal AC_DocH_ID_ As Long) As Boolean
        Insert_INTO_DocD_From_TempDocD = False

        Dim cmd As New SqlCommand

        Try

            Dim Current_GN_Company_ID As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim Current_AC_FinancialYear_ID As Integer = CInt(PublicVariables.CurrentFinancialYearInfo_.RowID)

            Dim Str_SQL As String = ""
            ' Deleting first makes a re-save replace the header's rows instead of adding
            ' duplicates. Both statements run under tran_, so the caller can undo them together.
            Str_SQL &= "DELETE FROM [AC_DocD] WHERE (AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            Str_SQL &= "" & vbCrLf
            Str_SQL &= "INSERT INTO [AC_DocD]" & vbCrLf
            Str_SQL &= "([GN_Company_ID],[AC_FinancialYear_ID],[AC_DocH_ID],[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
            Str_SQL &= ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[RowDesc],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID])" & vbCrLf
            Str_SQL &= "SELECT " & vbCrLf
            ' Company, financial year and header ID come from parameters, not from the temp rows,
            ' so every stored row gets the current company and year.
            Str_SQL &= "@GN_Company_ID,@AC_FinancialYear_ID ,@AC_DocH_ID ,[AC_AccountTree_ID],[AC_AccountFloat_ID]" & vbCrLf
            Str_SQL &= ",[AC_ExpenseCenter_ID],[AC_Project_ID],[Tot],[BedTot],[BesTot],[SortInDocH],[RowDesc],[GN_Fix_Systems_ID],[AC_Fix_AutoDoc_ID],[AutoDoc_Recognition],[AutoDocID]" & vbCrLf
            Str_SQL &= "FROM [#AC_DocD]" & vbCrLf
            Str_SQL &= "" & vbCrLf

            With cmd
                .Connection = cn_Temp
                ' ADO.NET requires the transaction to be set on a command when its connection has
                ' an open local transaction. Without it, ExecuteNonQuery throws
                ' InvalidOperationException, which this Catch does not handle.
                .Transaction = tran_
                .CommandType = CommandType.Text
                .CommandText = Str_SQL
                .Parameters.AddWithValue("@GN_Company_ID", Current_GN_Company_ID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", Current_AC_FinancialYear_ID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With

            cmd.ExecuteNonQuery()

            Insert_INTO_DocD_From_TempDocD = True

        Catch ex_Sql As SqlException
            Call Msg.ErrSql(Msg.GetFarsiException(ex_Sql))
        Finally
            cmd = Nothing
        End Try

    End Function
#End Region

#Region "LoadSettings,SaveSettings"
    Private Sub LoadSettings()
        Try
            Select Case FormMode_
                Case Enums.FrmNewEditModes.F2
                Case Enums.FrmNewEditModes.NewForm
                Case Enums.FrmNewEditModes.View
            End Select

            ' If an exception occurs here, the rest is skipped, including the grid styling, and
            ' the form keeps its designer size.
            Me.Size = Settings_AC_FrmNewDocH.Default.FormSize

            Call ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception
        End Try
    End Sub
    Private Sub SaveSettings()
        Try
            Select Case FormMode_
                Case Enums.FrmNewEditModes.F2
                Case Enums.FrmNewEditModes.NewForm
                Case Enums.FrmNewEditModes.View
            End Select

            ' The next LoadSettings call reads this stored size back.
            Settings_AC_FrmNewDocH.Default.FormSize = Me.Size
            Settings_AC_FrmNewDocH.Default.Save()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "SetUserAccess"
    Private Sub SetUserAccess()

    End Sub
#End Region

    ''' <summary>
    ''' The grid always sits 2 pixels below the toolbar and keeps its width. Only the heights of
    ''' Panel_GridEX1_MaxSize and Panel_GridEX1_MinSize are used.
    ''' </summary>
    Private Sub chkShowArticles_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowArticles.CheckedChanged
        If Not chkShowArticles.Checked Then
            PanelDocD.Visible = False
            ' The toolbar must be moved before the grid is placed, because the grid's top is
            ' computed from PanelToolBar.Bottom.
            PanelToolBar.Location = PanelDocD.Location
            GridEX1.Location = New Point(PanelToolBar.Left, PanelToolBar.Bottom + 2)
            GridEX1.Size = New Size(GridEX1.Width, Panel_GridEX1_MaxSize.Height)
        Else
            PanelDocD.Visible = True
            PanelToolBar.Location = PanelToolBar_DefaultLocation.Location
            GridEX1.Location = New Point(PanelToolBar.Left, PanelToolBar.Bottom + 2)
            GridEX1.Size = New Size(GridEX1.Width, Panel_GridEX1_MinSize.Height)
        End If
    End Sub
End Class
