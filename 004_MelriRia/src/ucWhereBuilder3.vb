' A user control that turns the text typed in a search box into a SQL WHERE fragment and raises
' Search_Click with it. The fragment matches that text in any visible, data-bound column of an
' attached Janus GridEX. The caller assigns GridEX_Source and then calls UserControl_Load, which
' records the columns' data members. Build_WhereClause reads those arrays, so the load call must
' come first. Clicking the search button, or pressing Enter in the text box, builds the clause and
' raises the event.
Imports Janus.Windows.GridEX

<System.Drawing.ToolboxBitmapAttribute(GetType(ucWhereBuilder), "ucWhereBuilder.bmp")> _
Public Class ucWhereBuilder3

    ''' <summary>
    ''' DataMembers and ColumnNames are parallel arrays. Slot 0 of each is an empty placeholder, so
    ''' real columns start at index 1.
    ''' </summary>
    Private DataMembers() As String
    Private ColumnNames() As String
    Dim txtSearch1_DefaultSize As System.Drawing.Size


#Region " EVENTS "
    Event Search_Click(ByVal WhereClasue As String)
#End Region

#Region " PROPERTIES "
    Private GridEX_Source_ As GridEX
    Public Property GridEX_Source() As GridEX
        Get
            Return GridEX_Source_
        End Get
        Set(ByVal Value As GridEX)
            GridEX_Source_ = Value
        End Set
    End Property

    Private WhereClause_ As String
    Public ReadOnly Property WhereClause() As String
        Get
            Return WhereClause_
        End Get
    End Property

    Private btnSearch_Enabled_ As Boolean
    Public Property btnSearch_Enabled() As Boolean
        Get
            ' Reads the button's live state, so a change made directly to btnSearch.Enabled is
            ' still reported.
            btnSearch_Enabled_ = btnSearch.Enabled
            Return btnSearch_Enabled_
        End Get
        Set(ByVal Value As Boolean)
            btnSearch_Enabled_ = Value
            btnSearch.Enabled = btnSearch_Enabled_
        End Set
    End Property
#End Region

#Region " PRIVATE METHODS "

    ''' <summary>
    ''' Does nothing when no grid is attached, which leaves any earlier arrays in place.
    ''' </summary>
    Private Sub Fill_Arrays()
        If GridEX_Source_ Is Nothing Then Exit Sub

        Dim DataMembersCount As Integer = 0
        ReDim DataMembers(DataMembersCount)
        ReDim ColumnNames(DataMembersCount)
        DataMembers(0) = ""
        ColumnNames(0) = ""
        For Each myColumn As Janus.Windows.GridEX.GridEXColumn In GridEX_Source_.CurrentTable.Columns
            ' Only visible columns with a non-blank DataMember are searched.
            If myColumn.Visible And myColumn.DataMember.Trim.Length > 0 Then
                DataMembersCount += 1
                ReDim Preserve DataMembers(DataMembersCount)
                ReDim Preserve ColumnNames(DataMembersCount)
                DataMembers(DataMembersCount) = myColumn.DataMember
                ColumnNames(DataMembersCount) = myColumn.Key
            End If
        Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the text stays inside an N'...' literal. Nothing is passed through
    ''' unchanged.
    ''' </summary>
    Private Function EscapeSqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return Value
        Return Value.Replace("'", "''")
    End Function

    Private Sub Build_WhereClause()
        If GridEX_Source_ Is Nothing Then
            Exit Sub
        End If
        WhereClause_ = ""

        ' The (1=0) seed lets every column be appended as an OR term. With no columns the result
        ' is "and((1=0) ) ", which matches nothing. The leading "and" means callers append this
        ' fragment to an existing condition.
        WhereClause_ += "and((1=0) "
        For i As Integer = 1 To UBound(DataMembers)
            ' Each column gets seven LIKE tests: the raw trimmed text plus the six
            ' ToFarsi/ToArabic variants. For example, column Name and text a'b gives "OR ((Name
            ' Like N'%a''b%' ) or ...".
            WhereClause_ += " OR ((" & DataMembers(i) & " Like N'%" & EscapeSqlText(txtSearch1.Text.Trim) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToFarsi(txtSearch1.Text.Trim)) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToFarsi2(txtSearch1.Text.Trim)) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToFarsi3(txtSearch1.Text.Trim)) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToArabic(txtSearch1.Text.Trim)) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToArabic2(txtSearch1.Text.Trim)) & "%' )  or (" & DataMembers(i) & " Like N'%" & EscapeSqlText(ToArabic3(txtSearch1.Text.Trim)) & "%' )) " & vbCrLf
        Next
        WhereClause_ += ") "
    End Sub

#End Region

#Region " PUBLIC METHODS "

    Public Sub UserControl_Load()
        Fill_Arrays()
    End Sub

#End Region

#Region " CONTROL EVENTS "

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Build_WhereClause()
        RaiseEvent Search_Click(WhereClause_)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking the key handled and suppressed keeps Enter from reaching the text box.
                ' The search then runs through the same path as a button click.
                e.Handled = True
                e.SuppressKeyPress = True
                btnSearch.PerformClick()
        End Select
    End Sub

#End Region

End Class
