' Shows a modal lookup grid of rows from a database table and hands the picked row's id, code and
' description back to the caller. The caller sets the table, column and filter properties before
' the form loads, then reads ReturnId, ReturnCode and ReturnDesc once DialogResult is OK. Load
' applies the captions and calls FillGrid, and every edit of the search box calls FillGrid again
' to rebuild and rerun the query. The Enter key, a double-click and the return button all end in
' btnReturn_Click, which copies the current row into the return fields.
Imports WelmeviaLibrary
Imports DevComponents.DotNetBar
Imports Janus.Windows.GridEX

Public Class FrmForienKeySelector

#Region "Properties"

    ''' <summary>
    ''' Table and column names are pasted straight into the SQL text by FillGrid, so they must be
    ''' valid SQL identifiers or expressions for the target table.
    ''' </summary>
    Private TableNameValue As String = ""
    Public Property TableName() As String
        Get
            Return TableNameValue
        End Get
        Set(ByVal Value As String)
            TableNameValue = Value
        End Set
    End Property

    Private ConnectionStringValue As String = ""
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal Value As String)
            ConnectionStringValue = Value
        End Set
    End Property

    Private FieldCodeValue As String = ""
    Public Property FieldCode() As String
        Get
            Return FieldCodeValue
        End Get
        Set(ByVal Value As String)
            FieldCodeValue = Value
        End Set
    End Property

    Private FieldDescValue As String = ""
    Public Property FieldDesc() As String
        Get
            Return FieldDescValue
        End Get
        Set(ByVal Value As String)
            FieldDescValue = Value
        End Set
    End Property

    Private FieldIdValue As String = ""
    Public Property FieldId() As String
        Get
            Return FieldIdValue
        End Get
        Set(ByVal Value As String)
            FieldIdValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Appended after the search condition as "AND &lt;clause&gt;", so it must be a complete SQL
    ''' condition; leave it empty for no extra filter.
    ''' </summary>
    Private WhereClauseValue As String = ""
    Public Property WhereClause() As String
        Get
            Return WhereClauseValue
        End Get
        Set(ByVal Value As String)
            WhereClauseValue = Value
        End Set
    End Property

    ''' <summary>
    ''' When empty, no ORDER BY is written and OrderByMode is ignored.
    ''' </summary>
    Private OrderByFieldValue As String = ""
    Public Property OrderByField() As String
        Get
            Return OrderByFieldValue
        End Get
        Set(ByVal Value As String)
            OrderByFieldValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays at -1 unless btnReturn_Click runs on a valid row, so a caller can tell when nothing
    ''' was picked.
    ''' </summary>
    Private ReturnIdValue As Double = -1
    Public Property ReturnId() As Double
        Get
            Return ReturnIdValue
        End Get
        Set(ByVal Value As Double)
            ReturnIdValue = Value
        End Set
    End Property

    Private ReturnCodeValue As String = ""
    Public Property ReturnCode() As String
        Get
            Return ReturnCodeValue
        End Get
        Set(ByVal Value As String)
            ReturnCodeValue = Value
        End Set
    End Property

    Private ReturnDescValue As String = ""
    Public Property ReturnDesc() As String
        Get
            Return ReturnDescValue
        End Get
        Set(ByVal Value As String)
            ReturnDescValue = Value
        End Set
    End Property

    Private OrderByModeValue As OrderByClause = OrderByClause.Asc
    Public Property OrderByMode() As OrderByClause
        Get
            Return OrderByModeValue
        End Get
        Set(ByVal Value As OrderByClause)
            OrderByModeValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores the text; Load copies it to the grid column, so it must be set before
    ''' the form is shown.
    ''' </summary>
    Private FieldCodeCaptionValue As String = "کد"
    Public Property FieldCodeCaption() As String
        Get
            ' The getter re-reads the caption from the grid, so it reports what the column shows
            ' now, not only what was set.
            FieldCodeCaptionValue = GridEX1.CurrentTable.Columns("Fieldcode").Caption
            Return FieldCodeCaptionValue
        End Get
        Set(ByVal Value As String)
            FieldCodeCaptionValue = Value
        End Set
    End Property

    Private FieldDescCaptionValue As String = "نام"
    Public Property FieldDescCaption() As String
        Get
            FieldDescCaptionValue = GridEX1.CurrentTable.Columns("FieldDesc").Caption
            Return FieldDescCaptionValue
        End Get
        Set(ByVal Value As String)
            FieldDescCaptionValue = Value
        End Set
    End Property

#End Region

#Region "Enums"

    Public Enum OrderByClause
        Asc
        Desc
    End Enum

#End Region


    Public Sub New()
        InitializeComponent()
        ' Only ChortkehSkin changes anything here: the panel, both buttons and the grid switch to
        ' Office2003 styles. DefaultSkin keeps the designer's styles.
        Select Case Skin.DefaultSkin.ActiveSkinName
            Case Skin.DefaultSkin.SkinName.DefaultSkin
            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                PanelMain.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnReturn.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                GridEX1.VisualStyle = VisualStyle.Office2003
        End Select

    End Sub
   
    Private Sub FrmForienKeySelector_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub FrmForienKeySelector_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub FrmForienKeySelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The watermark uses the description caption because the search matches only the
        ' description column.
        txtSearch.WatermarkText = "جستجوی " & FieldDescCaptionValue
        txtSearch.Text = String.Empty
        GridEX1.CurrentTable.Columns("Fieldcode").Caption = FieldCodeCaptionValue
        GridEX1.CurrentTable.Columns("FieldDesc").Caption = FieldDescCaptionValue
        ' When code and description map to the same column, the code column would repeat the
        ' description, so it is hidden.
        If FieldCodeValue = FieldDescValue Then
            GridEX1.CurrentTable.Columns("Fieldcode").Visible = False
        End If
        FillGrid()
    End Sub

    ''' <summary>
    ''' Down moves focus into the grid only when it has rows. Together with Up on the grid's first
    ''' row, this lets the user go back and forth between the box and the list by keyboard.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Down
                If GridEX1.RowCount > 0 Then
                    GridEX1.Focus()
                End If
            Case System.Windows.Forms.Keys.Enter
                ' The key is marked handled and suppressed so the text box does not process Enter
                ' itself before the return button takes over.
                e.Handled = True
                e.SuppressKeyPress = True
                btnReturn.PerformClick()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Each keystroke reruns the full query against the database.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        FillGrid()
    End Sub

    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click

        ' Three guards: no rows, no current row, or a current row whose RowIndex is below zero. In
        ' each case the form stays open and the return values keep their earlier contents.
        If GridEX1.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(GridEX1.CurrentRow) Then
            Exit Sub
        End If

        If GridEX1.CurrentRow.RowIndex < 0 Then
            Exit Sub
        End If

        ' The cell names are the aliases FillGrid gives in its SELECT, so renaming an alias there
        ' breaks these reads. Setting DialogResult ends a dialog shown with ShowDialog.
        ReturnIdValue = GridEX1.CurrentRow.Cells("RowID").Value
        ReturnCodeValue = GridEX1.CurrentRow.Cells("Fieldcode").Value
        ReturnDescValue = GridEX1.CurrentRow.Cells("FieldDesc").Value
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Cancel reports No rather than Cancel, and callers should check for OK alone.
        DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                GridEX1.MoveFirst()
            Case Keys.End
                GridEX1.MoveLast()
            Case Keys.Enter
                btnReturn.PerformClick()
            Case Keys.Up
                If GridEX1.RowCount > 0 Then
                    If Not IsNothing(GridEX1.CurrentRow) Then
                        ' Focus goes back to the search box only from position 0, so Up on any
                        ' other row keeps moving within the grid.
                        If GridEX1.CurrentRow.Position = 0 Then
                            txtSearch.Focus()
                        End If
                    End If
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnReturn.PerformClick()
    End Sub

    Private Sub FillGrid()
        ' Builds one SELECT that aliases the id, code and description columns as RowID, Fieldcode
        ' and FieldDesc. It matches the description against the search text and six converted
        ' forms of it, joined by OR. Example: FieldId "ID", FieldCode "Code", FieldDesc "Name",
        ' table "T", search "ab", OrderByField "Name" with Desc gives "SELECT ID AS RowID, Code AS
        ' Fieldcode, Name AS FieldDesc FROM T WHERE ((Name LIKE N'%ab%') or ...) ORDER BY Name
        ' DESC".
        Dim sql As String = "", searchtext As String = ""
        If txtSearch.Text.Trim <> String.Empty Then
            searchtext = txtSearch.Text.Trim
        End If
        ' Apostrophes are removed so the text cannot end the quoted LIKE literal; "O'Neil" is
        ' searched as "ONeil".
        searchtext = Replace(searchtext, "'", "")
        '--------------------------------------------------------
        sql = ""
        sql = sql & "SELECT " & vbCrLf
        sql = sql & FieldIdValue & " AS RowID , " & vbCrLf
        sql = sql & FieldCodeValue & " AS Fieldcode , " & vbCrLf
        sql = sql & FieldDescValue & " AS FieldDesc " & vbCrLf
        sql = sql & "FROM " & TableNameValue & " " & vbCrLf
        ' With an empty search every pattern becomes N'%%', which matches every non-null
        ' description, so the whole table (after WhereClause) is listed.
        sql = sql & "WHERE ((" & FieldDescValue & " LIKE N'%" + LikeText(searchtext) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetFarsi(searchtext)) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetFarsi2(searchtext)) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetFarsi3(searchtext)) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetArabic(searchtext)) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetArabic2(searchtext)) + "%') " & vbCrLf
        sql = sql & "or (" & FieldDescValue & " LIKE N'%" + LikeText(WelmeviaValidation.Validating.GetArabic3(searchtext)) + "%')) " & vbCrLf
        ' The extra condition comes after the parenthesised OR group, so it narrows every search
        ' variant instead of binding to only the last LIKE.
        If WhereClauseValue.Trim <> String.Empty Then
            sql = sql & "AND " + WhereClauseValue + " " & vbCrLf
        End If
        If OrderByFieldValue.Trim <> String.Empty Then
            sql = sql & "ORDER BY " & OrderByFieldValue & " "
            Select Case OrderByModeValue
                Case OrderByClause.Asc
                    sql = sql & "ASC " & vbCrLf
                Case OrderByClause.Desc
                    sql = sql & "DESC " & vbCrLf
            End Select
        End If
        sql = sql & " " & vbCrLf
        '--------------------------------------------------------
        Dim dt As New DataTable
        ' The table name is passed as the dataset's table name; only the first result table is
        ' bound to the grid.
        dt = WelmeviaSQL.SQL_Direct.ReturnDataset(ConnectionStringValue, sql, TableNameValue).Tables(0)
        GridEX1.DataSource = dt
    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing, so a converter that returns Nothing leaves an N'%%'
    ''' pattern. It also strips apostrophes from the converted text, which the first removal on the
    ''' raw input does not cover.
    ''' </summary>
    Private Function LikeText(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Return value.Replace("'", "")
    End Function

End Class
