' Builds a SQL filter fragment from a chosen grid column, a comparison condition and typed search
' text, and hands it to the host form through the Search_Click event. Fill_cboFields_And_Arrays
' reads the visible columns of GridEX_Source into cboFields, plus the parallel DataMembers and
' ColumnNames arrays. The selected column then drives which conditions Fill_cboCondition offers,
' and the selected condition decides which input controls are shown. A button click or an Enter
' key calls Build_WhereClause, which reads those combos and text boxes and stores the result in
' WhereClause_. UserControl_Load must be called after GridEX_Source and DefaultSearchField are
' set.
Option Explicit On
Imports System.Globalization.CultureInfo
Imports Janus.Windows.GridEX
Imports System
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports WelmeviaLibrary.Generic
Imports WelmeviaLibrary.GridEX
''' <summary>
''' Search bar control whose text-field conditions are each expanded into seven variants of the
''' search text: the text as typed plus the results of the ToFarsi, ToFarsi2, ToFarsi3, ToArabic,
''' ToArabic2 and ToArabic3 extension methods.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(MelriRia.ucWhereBuilder), "ucWhereBuilder.bmp")> _
Public Class ucWhereBuilder
    ''' <summary>
    ''' Chooses which columns Build_SerachAllFields searches when the second cboFields item is
    ''' selected: the visible grid columns, or the list in FieldNamesCommaSeprated.
    ''' </summary>
    Public Enum SearchAllFieldsMode
        FromGridEX = 0
        FromFieldNamesCommaSeprated = 1
    End Enum
    ''' <summary>
    ''' Parallel to cboFields.Items: index 0 and 1 hold empty placeholders for the two fixed items,
    ''' and each index from 2 up holds the DataMember of the grid column at the same combo position,
    ''' which is the text written into the SQL.
    ''' </summary>
    Dim DataMembers() As String
    ''' <summary>
    ''' Same indexing as DataMembers, but holds the grid column Key, used to look the column up
    ''' again in CurrentTable.Columns to read its DataTypeCode.
    ''' </summary>
    Dim ColumnNames() As String
    ''' <summary>
    ''' Width and height of txtSearch1 captured at load, used to restore it after the range layout
    ''' has shrunk it to the size of txtSearch2.
    ''' </summary>
    Dim txtSearch1_DefaultSize As Size
    ''' <summary>
    ''' Raised after each rebuild with the new clause; an empty string means the first cboFields
    ''' item was chosen, so no filter is applied.
    ''' </summary>
    Public Event Search_Click(ByVal WhereClasue As String)
    Public Property CurrentLanguage As Enums.Language
    Private GridEX_Source_ As Janus.Windows.GridEX.GridEX
    ''' <summary>
    ''' The grid whose CurrentTable columns fill cboFields; while it is Nothing, filling and
    ''' building both exit without doing anything.
    ''' </summary>
    Public Property GridEX_Source() As Janus.Windows.GridEX.GridEX
        Get
            Return Me.GridEX_Source_
        End Get
        Set(ByVal value As Janus.Windows.GridEX.GridEX)
            Me.GridEX_Source_ = value
        End Set
    End Property
    Private WhereClause_ As String
    ''' <summary>
    ''' Last clause built by Build_WhereClause; it is only rewritten on a search, so it can lag
    ''' behind the current combo selections.
    ''' </summary>
    Public ReadOnly Property WhereClause() As String
        Get
            Return WhereClause_
        End Get
    End Property
    Private btnSearch_Enabled_ As Boolean
    ''' <summary>
    ''' Reads the live Enabled state of btnSearch rather than the cached field, so a change made
    ''' directly to the button is still reported.
    ''' </summary>
    Public Property btnSearch_Enabled() As Boolean
        Get
            btnSearch_Enabled_ = btnSearch.Enabled
            Return btnSearch_Enabled_
        End Get
        Set(ByVal value As Boolean)
            btnSearch_Enabled_ = value
            btnSearch.Enabled = btnSearch_Enabled_
        End Set
    End Property
    Private DefaultSearchField_ As String = ""
    ''' <summary>
    ''' Caption of the grid column to preselect on load; blank or unmatched text leaves the first
    ''' item selected or the selection unchanged.
    ''' </summary>
    Public Property DefaultSearchField() As String
        Get
            Return DefaultSearchField_
        End Get
        Set(ByVal value As String)
            DefaultSearchField_ = value
        End Set
    End Property
    Private ComboBoxSearchFields_ As ComboBoxEx
    ''' <summary>
    ''' The setter replaces the cboFields reference itself, so every method in this class then works
    ''' with the supplied combo instead of the designer one.
    ''' </summary>
    Public Property ComboBoxSearchFields() As ComboBoxEx
        Get
            ComboBoxSearchFields_ = cboFields
            Return ComboBoxSearchFields_
        End Get
        Set(ByVal value As ComboBoxEx)
            ComboBoxSearchFields_ = value
            cboFields = ComboBoxSearchFields_
        End Set
    End Property
    Private FieldNamesCommaSeprated_ As String
    ''' <summary>
    ''' Column expressions split on commas for the all-columns search in FromFieldNamesCommaSeprated
    ''' mode; each entry is placed into the SQL as it stands, spaces included.
    ''' </summary>
    Public Property FieldNamesCommaSeprated() As String
        Get
            Return FieldNamesCommaSeprated_
        End Get
        Set(ByVal value As String)
            FieldNamesCommaSeprated_ = value
        End Set
    End Property
    Private SearchAllFieldsSource_ As SearchAllFieldsMode
    Public Property SearchAllFieldsSource() As SearchAllFieldsMode
        Get
            Return SearchAllFieldsSource_
        End Get
        Set(ByVal value As SearchAllFieldsMode)
            SearchAllFieldsSource_ = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the combo items and both arrays from scratch so their indexes stay aligned; two
    ''' fixed items come first, then one item per qualifying column. Setting SelectedIndex at the
    ''' end fires cboFields_SelectedIndexChanged, which in turn refreshes the condition list.
    ''' </summary>
    Private Sub Fill_cboFields_And_Arrays()
        If GridEX_Source_ Is Nothing Then Exit Sub

        Dim i_ As Int32
        cboFields.Items.Clear()
        cboFields.Items.Add("نمايش همه")

        If True Then
            i_ = 0
            ' Plain ReDim here and on the next block is safe because both fixed slots are empty
            ' strings; only the column loop below needs ReDim Preserve.
            ReDim DataMembers(i_), ColumnNames(i_)
            DataMembers(0) = "" : ColumnNames(0) = ""
        End If

        cboFields.Items.Add("جستجو در همه ستونها")

        If True Then
            i_ = 1
            ReDim Me.DataMembers(i_), Me.ColumnNames(i_)
            Me.DataMembers(1) = "" : Me.ColumnNames(1) = ""
        End If

        ' A column is listed only when it is visible and has a non-blank DataMember and a
        ' non-blank Caption; hidden or unbound columns would otherwise shift the array indexes out
        ' of step with the combo.
        For Each item_ As Janus.Windows.GridEX.GridEXColumn In GridEX_Source_.CurrentTable.Columns
            If item_.Visible And item_.DataMember.Trim.Length > 0 And item_.Caption.Trim.Length > 0 Then
                With cboFields
                    .Items.Add(item_.Caption)
                    i_ += 1
                    ' Grows both arrays by one per added column so index i_ of each array matches
                    ' the combo item just added.
                    ReDim Preserve Me.DataMembers(i_), Me.ColumnNames(i_)
                    Me.DataMembers(i_) = item_.DataMember
                    Me.ColumnNames(i_) = item_.Key
                End With
            End If
        Next

        If DefaultSearchField_.Trim = "" Then
            cboFields.SelectedIndex = 0
        Else
            Dim i As Int32
            ' Matches on the displayed caption text; the first match wins, so duplicate captions
            ' always select the earlier column.
            For i = 0 To cboFields.Items.Count - 1
                If cboFields.Items(i).ToString = DefaultSearchField_ Then
                    cboFields.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Offers the conditions valid for the selected column's data type; Build_WhereClause and
    ''' cboCondition_SelectedIndexChanged read the chosen index back, so the item order here is part
    ''' of their contract.
    ''' </summary>
    Private Sub Fill_cboCondition()
        With cboCondition
            .Items.Clear()
            ' Index 0 (no filter), 1 (all columns) and -1 (nothing selected) have no single column
            ' type, so the condition list stays empty and disabled.
            If cboFields.SelectedIndex <= 1 Then
                .Enabled = False
                Exit Sub
            End If

            ' The DataTypeCode name is compared as a string; for example, an Int32 column yields
            ' "Int32" and gets the four numeric conditions.
            Dim Type_ As String = Me.GridEX_Source_.CurrentTable.Columns(ColumnNames(Me.cboFields.SelectedIndex)).DataTypeCode.ToString

            Select Case Type_
                Case "String", "Char"
                    With cboCondition
                        .Items.Add("جستجوي هوشمند")
                        .Items.Add("شباهت از ابتدا")
                        .Items.Add("شامل")
                        .Items.Add("برابر")
                        .Items.Add("مخالف")
                        .Items.Add("بين")
                    End With
                Case "Int16", "Int32", "Int64", "UInt16", "UInt32", "UInt64", "Single", "Decimal", "Double", "Byte", "SByte"
                    With cboCondition
                        .Items.Add("برابر")
                        .Items.Add("بزرگتر از")
                        .Items.Add("كوچكتر از")
                        .Items.Add("بين")
                    End With
                Case "Boolean"
                    With cboCondition
                        .Items.Add("برابر")
                    End With
                ' These types get no conditions, which leaves the combo disabled below;
                ' Build_WhereClause returns an empty clause for them.
                Case "Object"
                Case "Empty"
                Case "DBNull"
                Case "DateTime"
                Case Else
            End Select

            ' Selecting index 0 after the earlier Clear fires cboCondition_SelectedIndexChanged,
            ' which lays out the input controls for the first condition.
            If .Items.Count > 0 Then
                .Enabled = True
                .SelectedIndex = 0
            Else
                .Enabled = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the text stays inside its N'...' literal; for example O'Neil
    ''' becomes O''Neil. Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlEscape(ByVal value_ As String) As String
        If value_ Is Nothing Then Return value_
        Return value_.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Each non-empty result begins with " and", so the caller is expected to append it to an
    ''' existing WHERE condition. Index cases of cboCondition here must match the order of items
    ''' added in Fill_cboCondition; an unmatched index leaves WhereClause_ as it was.
    ''' </summary>
    Private Sub Build_WhereClause()
        If Me.GridEX_Source_ Is Nothing Then Exit Sub

        Select Case cboFields.SelectedIndex
            Case 0
                Me.WhereClause_ = ""
            Case 1
                Me.WhereClause_ = Me.Build_SerachAllFields()
            Case Else
                ' Uses the same ColumnNames lookup as Fill_cboCondition, so the type branch here
                ' always agrees with the condition list offered.
                Dim Type_ As String = Me.GridEX_Source_.CurrentTable.Columns(Me.ColumnNames(Me.cboFields.SelectedIndex)).DataTypeCode.ToString
                Select Case Type_
                    Case "String", "Char"
                        Dim IS_SmartSearch2_WC_HasRows As Boolean

                        Select Case Me.cboCondition.SelectedIndex
                            Case 0
                                ' Splits the text into words, each of which must appear; an empty
                                ' result means the box was blank.
                                Dim SmartSearch2_WhereClause As String = Me.Build_SmartSearch2_WhereClause(Me.DataMembers(Me.cboFields.SelectedIndex), Me.txtSearch1.Text.Trim)
                                IS_SmartSearch2_WC_HasRows = (SmartSearch2_WhereClause.Trim.Length > 0)
                                If IS_SmartSearch2_WC_HasRows Then
                                    ' With words the prefix (1=1) is a neutral start for the "and"
                                    ' groups that follow; with none, (0=1) makes the clause match
                                    ' no rows. For "ab cd" the result is " and ((1=1) and (ab
                                    ' group) and (cd group))", each group being seven ORed LIKE
                                    ' tests.
                                    Me.WhereClause_ = " and ((1=1) " & vbNewLine

                                Else : Me.WhereClause_ = " and ((0=1) " & vbNewLine

                                End If
                                Me.WhereClause_ &= SmartSearch2_WhereClause & ")" & vbNewLine

                            ' Starts-with match: a trailing % only, one LIKE per text variant, any
                            ' of which may match.
                            Case 1
                                Me.WhereClause_ = " and ((" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "%' )) "
                            ' Contains match: % on both sides of every variant.
                            Case 2
                                Me.WhereClause_ = " and ((" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "%' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "%' )) "
                            ' LIKE without any %, so the whole column value must match one of the
                            ' seven variants.
                            Case 3
                                Me.WhereClause_ = " and ((" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "' ) " & _
                                    " or (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " Like N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "' )) "
                            ' Variants are combined with AND, so a row passes only when its value
                            ' differs from all seven forms of the text.
                            Case 4
                                Me.WhereClause_ = " and ((" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "' ) " & _
                                    " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " <> N'" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "' )) "
                            ' Range over text: txtSearch1 is the lower bound and txtSearch2 the
                            ' upper, and each variant pair uses the same conversion on both
                            ' bounds.
                            Case 5
                                Me.WhereClause_ = " and ((" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToFarsi) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToFarsi2) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToFarsi3) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToArabic) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToArabic2) & "' ) " & _
         " or (" & Me.DataMembers(Me.cboFields.SelectedIndex) & " between N'" & SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) & "' and N'" & SqlEscape(Me.txtSearch2.Text.Trim.ToArabic3) & "' )) "
                            Case Else
                        End Select
                    Case "Int16", "Int32", "Int64", "UInt16", "UInt32", "UInt64", "Single", "Decimal", "Double", "Byte", "SByte"
                        ' Text that IsNumeric rejects leaves the value at -1, which is what then
                        ' goes into the SQL.
                        Dim Value1_ As Decimal = -1
                        Dim Value2_ As Decimal = -1

                        If IsNumeric(Me.txtSearch1.Text) Then
                            Value1_ = CType(Me.txtSearch1.Text, Decimal)
                        End If

                        If IsNumeric(Me.txtSearch2.Text) Then
                            Value2_ = CType(Me.txtSearch2.Text, Decimal)
                        End If

                        Select Case Me.cboCondition.SelectedIndex
                            Case 0
                                ' InvariantCulture keeps a dot as the decimal separator whatever
                                ' the current culture; for Price with 12.5 this gives " and (Price
                                ' = 12.5 ) ".
                                Me.WhereClause_ = " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " = " + Value1_.ToString(InvariantCulture) + " ) "
                            Case 1
                                Me.WhereClause_ = " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " > " + Value1_.ToString(InvariantCulture) + " ) "
                            Case 2
                                Me.WhereClause_ = " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " < " + Value1_.ToString(InvariantCulture) + " ) "
                            Case 3
                                ' For Price with 10 and 20 this gives " and (Price between 10 and
                                ' 20 ) ".
                                Me.WhereClause_ = " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " between " + Value1_.ToString(InvariantCulture) + " and " + Value2_.ToString(InvariantCulture) + " ) "
                            Case Else
                        End Select
                    Case "Boolean"
                        ' In VB a True Boolean converts to -1, so Math.Abs turns it into 1; False
                        ' stays 0, giving "= 1" or "= 0".
                        Me.WhereClause_ = " and (" + Me.DataMembers(Me.cboFields.SelectedIndex) + " = " + Math.Abs(CType(Me.chkSearch.Checked, Int32)).ToString + " ) "
                    Case "Object"
                        Me.WhereClause_ = ""
                    Case "Empty"
                        Me.WhereClause_ = ""
                    Case "DBNull"
                        Me.WhereClause_ = ""
                    Case "DateTime"
                        Me.WhereClause_ = ""
                    Case Else
                        Me.WhereClause_ = ""
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Splits value_ on single spaces after RemoveExtraBlank and builds one parenthesised group per
    ''' non-empty word, each group being seven ORed contains-LIKE tests over the text variants.
    ''' Groups are joined with a leading " and", so every word must match, in any order.
    ''' </summary>
    Private Function Build_SmartSearch2_WhereClause(ByVal FieldName_ As String, ByVal value_ As String) As String
        Dim ReturnValue As String = ""
        ' Blank input returns an empty string, which Build_WhereClause treats as a request that
        ' matches nothing.
        If value_.Length > 0 Then
            Dim Separator As String = " "
            Dim KeywordsSplited() As String = Split(ExtensionMethods.RemoveExtraBlank(value_), Separator)

            Dim i_ As Int32
            For i_ = LBound(KeywordsSplited) To UBound(KeywordsSplited)
                ' Empty pieces from repeated spaces are skipped, so they never add an always-true
                ' "%%" test.
                If KeywordsSplited(i_).Length > 0 Then
                    ReturnValue += " and ((" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToFarsi) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToFarsi2) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToFarsi3) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToArabic) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToArabic2) + "%') " & vbNewLine
                    ReturnValue += " or (" + FieldName_ + " Like N'%" + SqlEscape(KeywordsSplited(i_).Trim.ToArabic3) + "%')) " & vbNewLine

                End If
            Next
        End If

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Returns "and((1=0) OR (...) OR (...)) " with one group per column; (1=0) gives the ORs a
    ''' neutral start, so with no columns to search no row matches.
    ''' </summary>
    Private Function Build_SerachAllFields() As String
        If Me.GridEX_Source_ Is Nothing Then Return ""
        Dim ReturnValue As String = ""
        ReturnValue += "and((1=0) "

        Dim i_ As Int32
        Select Case Me.SearchAllFieldsSource_
            Case SearchAllFieldsMode.FromGridEX
                ' Starts at 2 to skip the two placeholder entries that belong to the fixed combo
                ' items.
                For i_ = 2 To UBound(Me.DataMembers)
                    ' CAST to NVARCHAR(2000) lets LIKE run on numeric and other non-text columns;
                    ' each column contributes the same seven variants as the single-column
                    ' contains match.
                    ReturnValue += " OR ((CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "%' ) " & _
                        " or (CAST(" + Me.DataMembers(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "%' )) " & vbNewLine

                Next
            Case SearchAllFieldsMode.FromFieldNamesCommaSeprated

                ' Empty entries, such as those made by ",," or a trailing comma, are not skipped.
                Dim FieldNames() As String = Split(Me.FieldNamesCommaSeprated_, ",")
                For i_ = 0 To UBound(FieldNames)
                    ReturnValue += " OR ((CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi2) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToFarsi3) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic2) + "%' ) " & _
                        " or (CAST(" + FieldNames(i_) + " AS NVARCHAR(2000)) Like N'%" + SqlEscape(Me.txtSearch1.Text.Trim.ToArabic3) + "%' )) " & vbNewLine

                Next
        End Select
        ReturnValue += ") "

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Public rather than wired to Load, so the host calls it once its properties are set. The size
    ''' must be captured before filling, because filling selects a field, which selects a condition,
    ''' which may restore txtSearch1 to txtSearch1_DefaultSize.
    ''' </summary>
    Public Sub UserControl_Load()
        txtSearch1_DefaultSize = txtSearch1.Size
        Me.Fill_cboFields_And_Arrays()
    End Sub
    ''' <summary>
    ''' Rebuilds the clause from the current selections each time, then passes it on through the
    ''' event.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.Build_WhereClause()
        RaiseEvent Search_Click(Me.WhereClause_)
    End Sub

    ''' <summary>
    ''' Refreshes the conditions first; for indexes 2 and up, the visibility of the inputs is left
    ''' to cboCondition_SelectedIndexChanged, which fires from that refresh.
    ''' </summary>
    Private Sub cboFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFields.SelectedIndexChanged
        Me.Fill_cboCondition()

        ' No filter needs no input; the all-columns search uses txtSearch1 only.
        Select Case Me.cboFields.SelectedIndex
            Case 0
                chkSearch.Visible = False
                Me.txtSearch1.Visible = False
                Me.txtSearch2.Visible = False
            Case 1
                chkSearch.Visible = False
                Me.txtSearch1.Visible = True
                Me.txtSearch2.Visible = False
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Chooses the layout by the visible text of the condition, so these strings must match the
    ''' items added in Fill_cboCondition exactly. Clearing the list gives empty text, which falls to
    ''' Case Else.
    ''' </summary>
    Private Sub cboCondition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCondition.SelectedIndexChanged
        Select Case Me.cboCondition.Text
            Case "بين"
                Me.txtSearch2.Visible = True
                Me.txtSearch1.Visible = True
                chkSearch.Visible = False

                ' Range layout: txtSearch1 takes the size of txtSearch2 and sits just right of it,
                ' so the two bounds appear side by side.
                Me.txtSearch1.Size = Me.txtSearch2.Size
                Me.txtSearch1.Left = Me.txtSearch2.Right + 1
            Case "برابر"
                ' Reached only for indexes 2 and up, because conditions are listed only for those,
                ' so ColumnNames always has an entry here.
                Dim Type_ As String = Me.GridEX_Source_.CurrentTable.Columns(Me.ColumnNames(Me.cboFields.SelectedIndex)).DataTypeCode.ToString
                Select Case Type_
                    Case "Boolean"
                        chkSearch.Visible = True
                        Me.txtSearch1.Visible = False
                        Me.txtSearch2.Visible = False
                    Case Else
                        Me.txtSearch2.Visible = False
                        Me.txtSearch1.Visible = True
                        chkSearch.Visible = False

                        ' Returns txtSearch1 to its load-time size and puts it where txtSearch2
                        ' sits, undoing the range layout.
                        Me.txtSearch1.Size = Me.txtSearch1_DefaultSize
                        Me.txtSearch1.Location = Me.txtSearch2.Location

                End Select
            Case Else
                Me.txtSearch2.Visible = False
                Me.txtSearch1.Visible = True
                chkSearch.Visible = False

                Me.txtSearch1.Size = Me.txtSearch1_DefaultSize
                Me.txtSearch1.Location = Me.txtSearch2.Location

        End Select
    End Sub

    ''' <summary>
    ''' Handles both text boxes, so Enter in either one runs the search.
    ''' </summary>
    Private Sub txtSearch2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch2.KeyDown, txtSearch1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' SuppressKeyPress also stops the KeyPress event, so the Enter key is not passed
                ' on to the text box after the search starts.
                e.Handled = True
                e.SuppressKeyPress = True
                Me.btnSearch.PerformClick()
        End Select
    End Sub

End Class
