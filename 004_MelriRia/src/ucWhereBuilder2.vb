' Lets the user build a SQL WHERE fragment from the visible columns of another GridEX. FillGrid
' copies each usable column of GridEX_Source into GridEX1 as one row, and the user picks a
' condition, one or two values and a check box per row. On Search, Build_WhereClause turns those
' rows into text, stores it in WhereClause_ and raises Search_Click with it. Every row that
' contributes starts its clause with " and ", so the result can only be appended after an existing
' condition. GridEX_Source must be set before UserControl_Load, and the constructor picks control
' styles from the active skin.
Imports WelmeviaLibrary
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar

''' <summary>
''' The toolbox image is resolved as a resource relative to the ucWhereBuilder type, not this class.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ucWhereBuilder), "ucWhereBuilder.bmp")> _
Public Class ucWhereBuilder2

    ''' <summary>
    ''' Raised by btnSearch_Click with the freshly built clause, and therefore also after
    ''' btnClearSearch resets every row; the parameter name is kept as it stands.
    ''' </summary>
    Public Event Search_Click(ByVal WhereClasue As String)
    ''' <summary>
    ''' Raised only by the Exit button; the control does not hide or dispose itself, so the host
    ''' must do that.
    ''' </summary>
    Public Event Close_Click()
    ''' <summary>
    ''' Forwards MouseDown on PanelBackground with its original sender and arguments, so the host
    ''' can react to presses on the control's background.
    ''' </summary>
    Public Event Panel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''''''''''''''''''''''''''''''''''''''''''
#Region "Properties"

    Public Property CurrentLanguage As Enums.Language
    ''' <summary>
    ''' Grid whose CurrentTable columns define the searchable fields; FillGrid reads it and
    ''' Build_WhereClause does nothing while it is Nothing.
    ''' </summary>
    Private GridEX_Source_ As GridEX
    ''' <summary>
    ''' Setting a new source does not refill GridEX1, because FillGrid skips filling once rows
    ''' exist.
    ''' </summary>
    Public Property GridEX_Source() As GridEX
        Get
            Return GridEX_Source_
        End Get
        Set(ByVal value As GridEX)
            GridEX_Source_ = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty, is reset at the start of each full build, and keeps the previous search's text
    ''' when Build_WhereClause exits early.
    ''' </summary>
    Private WhereClause_ As String = ""
    Public ReadOnly Property WhereClause() As String
        Get
            Return WhereClause_
        End Get
    End Property

#End Region

    ''''''''''''''''''''''''''''''''''''''''''
#Region "PrivateMethods"
    '------------------------------------------
    Private Sub FillGrid()

        ' Fills only once: calling UserControl_Load again neither duplicates rows nor picks up a
        ' changed source.
        If GridEX1.RowCount > 0 Then Exit Sub

        Dim aGridEXColumn As GridEXColumn
        For Each aGridEXColumn In GridEX_Source_.CurrentTable.Columns
            ' Only visible columns with a non-blank DataMember and Caption become rows, so hidden
            ' and unbound columns cannot be searched.
            If aGridEXColumn.Visible AndAlso (aGridEXColumn.DataMember.Trim.Length > 0 And aGridEXColumn.Caption.Trim.Length > 0) Then
                GridEX1.AddItem()
                ' AddItem appends at the end, so the new row is at index RowCount - 1.
                With GridEX1.GetRow(GridEX1.RowCount - 1)
                    .BeginEdit()
                    .Cells("FieldCaption").Value = aGridEXColumn.Caption
                    ' The type code's enum name, such as "String" or "Int32", is the text
                    ' Build_WhereClause matches in its Select Case, so these names must stay in
                    ' step.
                    .Cells("FieldDataType").Value = aGridEXColumn.DataTypeCode.ToString
                    ' The DataMember is later inserted into the SQL text exactly as stored here,
                    ' as the column name.
                    .Cells("FieldName").Value = aGridEXColumn.DataMember.ToString
                    .EndEdit()
                End With
            End If
        Next
    End Sub

    '------------------------------------------
    Private Function Build_SmartSearch2_WhereClause(ByVal FieldName_ As String, ByVal value_ As String) As String
        ' Returns an empty string when the value is empty or holds no non-blank words; the caller
        ' uses that to choose between the (1=1) and (0=1) prefixes.
        Dim res As String = ""

        If value_.Length > 0 Then
            ' Each word becomes its own ANDed group, so a record must contain every word. For
            ' field Name and value "ab cd" the result is " and ((Name Like N'%ab%') or ... seven
            ' forms)" followed by the same group for "cd".
            Dim aSplitedWordArray() As String = Split(value_.RemoveExtraBlank, " ")
            Dim aSplitedWord As String
            Dim index As Integer

            ' Split returns a zero-based array, so this walks each word in order.
            For index = LBound(aSplitedWordArray) To UBound(aSplitedWordArray)
                aSplitedWord = aSplitedWordArray(index)

                ' Pieces left empty by the split are skipped, so they add no "%%" group that would
                ' match everything.
                If aSplitedWord.Length > 0 Then
                    ' Each word is tried in its plain form and in the six ToFarsi/ToArabic
                    ' variants, and any one of the seven matching satisfies the group.
                    res += " and ((" + FieldName_ + " Like N'%" + aSplitedWord.Trim + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToFarsi + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToFarsi2 + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToFarsi3 + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToArabic + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToArabic2 + "%') " & vbNewLine
                    res += " or (" + FieldName_ + " Like N'%" + aSplitedWord.Trim.ToArabic3 + "%')) " & vbNewLine
                End If
            Next
        End If

        Return res
    End Function

    '------------------------------------------
    Private Sub Build_WhereClause()

        ' Both guards leave WhereClause_ unchanged, so Search_Click then repeats the previous
        ' clause.
        If GridEX_Source_ Is Nothing Then Exit Sub
        If GridEX1.RowCount = 0 Then Exit Sub

        WhereClause_ = ""

        ' Rows are handled independently and each appends at most one " and (...)" group, in grid
        ' order.
        For i As Integer = 0 To GridEX1.RowCount - 1
            Dim IsValidRow As Boolean = False
            Dim TrueSqlFieldName, SqlFieldName, SqlFieldDataType, SqlFieldCondition, _
                SqlFieldValue1, SqlFieldValue2, SmartSearchCondition As String

            SqlFieldName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("FieldName").Value, "")
            SqlFieldDataType = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("FieldDataType").Value, "")
            SqlFieldCondition = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("Condition").Value, "")
            SqlFieldValue1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("Value1").Value, "")
            SqlFieldValue2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.GetRow(i).Cells("Value2").Value, "")
            ' The check box is read for every row but only Boolean rows with the Equel condition
            ' use it, as the value to compare with.
            IsValidRow = WelmeviaLibrary.WelmeviaValidation.Validating.GetBooleanValue(GridEX1.GetRow(i).Cells("chkSearch").Value, False)

            ' Doubling single quotes keeps a typed quote inside the N'...' string literals built
            ' below.
            If SqlFieldValue1 IsNot Nothing Then SqlFieldValue1 = SqlFieldValue1.Replace("'", "''")
            If SqlFieldValue2 IsNot Nothing Then SqlFieldValue2 = SqlFieldValue2.Replace("'", "''")

            ' Numeric columns are cast to nvarchar(500) so that the LIKE-based conditions
            ' (SmartSearch, StartsWith, Contain) can compare them as text.
            TrueSqlFieldName = " cast(" + SqlFieldName + " as nvarchar(500)) "
            ' A row whose Condition is empty or unmatched falls through the inner Select Case for
            ' String, numeric and Boolean types and adds nothing to the clause.
            Select Case SqlFieldDataType
                Case "String", "Char"
                    Select Case SqlFieldCondition
                        Case "SmartSearch"
                            ' Text columns are passed to the smart search uncast, unlike the
                            ' numeric branch, which passes TrueSqlFieldName.
                            SmartSearchCondition = Build_SmartSearch2_WhereClause(SqlFieldName, SqlFieldValue1.Trim)
                            ' With words present, (1=1) is ANDed with the word groups; with none,
                            ' (0=1) makes this row's clause false. For example a value of "   "
                            ' trims to "" and yields " and ((0=1) )", so the search returns
                            ' nothing.
                            If SmartSearchCondition.Trim.Length > 0 Then
                                WhereClause_ += " and ((1=1) " & vbNewLine
                            Else
                                WhereClause_ += " and ((0=1) " & vbNewLine
                            End If
                            ' The closing parenthesis matches the second "(" opened with (1=1) or
                            ' (0=1); each word group is balanced on its own.
                            WhereClause_ += SmartSearchCondition + ")" & vbNewLine

                        ' Prefix match: the value followed by "%", tried in all seven forms and
                        ' ORed.
                        Case "StartsWith"
                            WhereClause_ += " and ((" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi2 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi3 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic2 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic3 + "%' )) " & vbNewLine

                        Case "Contain"
                            WhereClause_ += " and ((" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi2 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi3 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic2 + "%' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic3 + "%' )) " & vbNewLine

                        ' Uses LIKE without added wildcards, so a % or _ typed in the value still
                        ' acts as a pattern character.
                        Case "Equel"
                            WhereClause_ += " and ((" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi3 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic3 + "' )) " & vbNewLine

                        ' Unlike the other conditions the forms are ANDed, so the field must
                        ' differ from all seven forms of the value.
                        Case "NotEquel"
                            WhereClause_ += " and ((" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToFarsi + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToFarsi2 + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToFarsi3 + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToArabic + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToArabic2 + "' ) " & vbNewLine _
                                           + " and (" + SqlFieldName + " <> N'" + SqlFieldValue1.Trim.ToArabic3 + "' )) " & vbNewLine

                        ' Each form of Value1 is paired with the same form of Value2, and the
                        ' comparison is text ordering under the column's collation.
                        Case "Between"
                            WhereClause_ += " and ((" + SqlFieldName + " between N'" + SqlFieldValue1.Trim + "' and N'" + SqlFieldValue2.Trim + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToFarsi + "' and N'" + SqlFieldValue2.Trim.ToFarsi + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToFarsi2 + "' and N'" + SqlFieldValue2.Trim.ToFarsi2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToFarsi3 + "' and N'" + SqlFieldValue2.Trim.ToFarsi3 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToArabic + "' and N'" + SqlFieldValue2.Trim.ToArabic + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToArabic2 + "' and N'" + SqlFieldValue2.Trim.ToArabic2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " between N'" + SqlFieldValue1.Trim.ToArabic3 + "' and N'" + SqlFieldValue2.Trim.ToArabic3 + "' )) " & vbNewLine

                        ' Text comparison: for example "10" sorts before "9", so a text field
                        ' holding "9" passes GraterThan "10".
                        Case "GraterThan"
                            WhereClause_ += " and ((" + SqlFieldName + " > N'" + SqlFieldValue1.Trim + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToFarsi + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToFarsi2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToFarsi3 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToArabic + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToArabic2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " > N'" + SqlFieldValue1.Trim.ToArabic3 + "' )) " & vbNewLine

                        Case "LessThan"
                            WhereClause_ += " and ((" + SqlFieldName + " < N'" + SqlFieldValue1.Trim + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToFarsi + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToFarsi2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToFarsi3 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToArabic + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToArabic2 + "' ) " & vbNewLine _
                                           + " or (" + SqlFieldName + " < N'" + SqlFieldValue1.Trim.ToArabic3 + "' )) " & vbNewLine
                    End Select

                Case "Int16", "Int32", "Int64", "UInt16", "UInt32", "UInt64", "Single", "Decimal", "Double", "Byte", "SByte"
                    ' -1 is the fallback when a value is empty or not numeric, so typing "abc"
                    ' with GraterThan yields "> -1" rather than an error.
                    Dim NumericValue1 As Decimal = -1
                    Dim NumericValue2 As Decimal = -1

                    ' IsNumeric and CDec parse with the current culture, while the clause is
                    ' written with InvariantCulture, so the SQL always gets "." as decimal
                    ' separator; 2.5 becomes "2.5".
                    If IsNumeric(SqlFieldValue1) Then NumericValue1 = CDec(SqlFieldValue1)
                    If IsNumeric(SqlFieldValue2) Then NumericValue2 = CDec(SqlFieldValue2)


                    Select Case SqlFieldCondition
                        Case "SmartSearch"
                            ' The smart search runs on the nvarchar-cast column, so each word is
                            ' matched inside the number's text.
                            SmartSearchCondition = Build_SmartSearch2_WhereClause(TrueSqlFieldName, SqlFieldValue1.Trim)
                            If SmartSearchCondition.Trim.Length > 0 Then
                                WhereClause_ += " and ((1=1) " & vbNewLine
                            Else
                                WhereClause_ += " and ((0=1) " & vbNewLine
                            End If
                            WhereClause_ += SmartSearchCondition + ")" & vbNewLine

                        Case "StartsWith"
                            WhereClause_ += " and ((" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi2 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToFarsi3 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic2 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'" + SqlFieldValue1.Trim.ToArabic3 + "%' )) " & vbNewLine

                        Case "Contain"
                            WhereClause_ += " and ((" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi2 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToFarsi3 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic2 + "%' ) " & vbNewLine _
                                           + " or (" + TrueSqlFieldName + " Like N'%" + SqlFieldValue1.Trim.ToArabic3 + "%' )) " & vbNewLine

                        Case "Equel"
                            ' Equel and the conditions after it compare the uncast column with a
                            ' bare number and no quotes.
                            WhereClause_ += " and (" + SqlFieldName + " = " + NumericValue1.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ) " & vbNewLine

                        Case "NotEquel"
                            WhereClause_ += " and (" + SqlFieldName + " <> " + NumericValue1.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ) " & vbNewLine

                        Case "Between"
                            ' A blank Value2 becomes -1 here, giving "between 5 and -1" for input
                            ' 5 alone.
                            WhereClause_ += " and (" + SqlFieldName + " between " + NumericValue1.ToString(System.Globalization.CultureInfo.InvariantCulture) + " and " + NumericValue2.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ) " & vbNewLine

                        Case "GraterThan"
                            WhereClause_ += " and (" + SqlFieldName + " > " + NumericValue1.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ) " & vbNewLine

                        Case "LessThan"
                            WhereClause_ += " and (" + SqlFieldName + " < " + NumericValue1.ToString(System.Globalization.CultureInfo.InvariantCulture) + " ) " & vbNewLine
                    End Select
                ' Booleans support only Equel; any other chosen condition is wiped from the row
                ' instead of producing SQL.
                Case "Boolean"
                    Select Case SqlFieldCondition
                        Case "SmartSearch"
                            ClearSearchFromUnValidRow(i)
                        Case "StartsWith"
                            ClearSearchFromUnValidRow(i)
                        Case "Contain"
                            ClearSearchFromUnValidRow(i)
                        Case "Equel"
                            ' CType(True, Integer) is -1 in Visual Basic, so Math.Abs turns a
                            ' checked box into "= 1" and an unchecked one into "= 0".
                            WhereClause_ += " and (" + SqlFieldName + " = " + Math.Abs(CType(IsValidRow, Integer)).ToString + " ) " & vbNewLine
                        Case "NotEquel"
                            ClearSearchFromUnValidRow(i)
                        Case "Between"
                            ClearSearchFromUnValidRow(i)
                        Case "GraterThan"
                            ClearSearchFromUnValidRow(i)
                        Case "LessThan"
                            ClearSearchFromUnValidRow(i)
                    End Select
                ' These types, DateTime included, cannot be searched: the row is reset so the grid
                ' shows no search that had no effect.
                Case "Object", "Empty", "DBNull", "DateTime"
                    ClearSearchFromUnValidRow(i)
                ' Any other type name, such as "Boolean"-like codes not listed above, is reset the
                ' same way.
                Case Else
                    ClearSearchFromUnValidRow(i)
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Resets one row's search cells to the same empty state btnClearSearch uses; it runs inside
    ''' the build loop, so the user sees which rows were ignored.
    ''' </summary>
    Private Sub ClearSearchFromUnValidRow(ByVal RowIndex_ As Integer)
        ' BeginEdit and EndEdit bracket the four cell writes on the same row, fetched again by
        ' index on each call.
        GridEX1.GetRow(RowIndex_).BeginEdit()
        GridEX1.GetRow(RowIndex_).Cells("Condition").Value = ""
        GridEX1.GetRow(RowIndex_).Cells("Value1").Value = ""
        GridEX1.GetRow(RowIndex_).Cells("Value2").Value = ""
        GridEX1.GetRow(RowIndex_).Cells("chkSearch").Value = False
        GridEX1.GetRow(RowIndex_).EndEdit()
    End Sub

#End Region

    ''''''''''''''''''''''''''''''''''''''''''
#Region "Public Methods"

    ''' <summary>
    ''' Public entry the host calls after assigning GridEX_Source; it is not attached to any Load
    ''' event here.
    ''' </summary>
    Public Sub UserControl_Load()
        FillGrid()
    End Sub

#End Region

    ''''''''''''''''''''''''''''''''''''''''''
#Region "Handels"

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' The clause is rebuilt before raising, so listeners get the text matching the current
        ' grid, or the previous text if the build exits early.
        Build_WhereClause()
        RaiseEvent Search_Click(WhereClause_)
    End Sub

    Private Sub btnClearSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSearch.Click
        ' Clears every row's condition, values and check box using the same empty state as
        ' ClearSearchFromUnValidRow.
        For i3 As Integer = 0 To GridEX1.RowCount - 1
            With GridEX1.GetRow(i3)
                .BeginEdit()
                .Cells("Condition").Value = ""
                .Cells("Value1").Value = ""
                .Cells("Value2").Value = ""
                .Cells("chkSearch").Value = False
                .EndEdit()
            End With
        Next
        ' Runs btnSearch_Click, so with no row holding a condition the rebuilt WhereClause_ is ""
        ' and Search_Click reports the empty clause.
        btnSearch.PerformClick()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Only raises the event; the host decides what closing means.
        RaiseEvent Close_Click()
    End Sub

    Private Sub PanelBackground_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelBackground.MouseDown
        ' Passes through the panel's own sender, not this control.
        RaiseEvent Panel_MouseDown(sender, e)
    End Sub

#End Region

    ''''''''''''''''''''''''''''''''''''''''''
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case MelriRia.Skin.DefaultSkin.ActiveSkinName
            ' The default skin keeps the styles set in the designer.
            Case MelriRia.Skin.DefaultSkin.SkinName.DefaultSkin
            ' This skin switches the panel, the three buttons and the grid to the Office2003 style
            ' together, so they match.
            Case MelriRia.Skin.DefaultSkin.SkinName.ChortkehSkin
                PanelBackground.ColorSchemeStyle = eDotNetBarStyle.Office2003
                btnSearch.Style = eDotNetBarStyle.Office2003
                btnExit.Style = eDotNetBarStyle.Office2003
                btnClearSearch.Style = eDotNetBarStyle.Office2003
                GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        End Select
    End Sub

End Class
