' Summarizes a DataTable passed in through DataTable_ by grouping on one chosen column and
' applying SUM, COUNT, MAX, MIN or AVG to another, with one grid row per distinct group value and
' an optional chart of the results. Load fills three combo boxes and builds parallel arrays of
' column names and types, which are indexed by the combo selections. The OK handler checks the
' function against the column type, takes the distinct group values with DataView.ToTable, and
' calls DataTable.Compute once per group. It pumps messages during the loop so that Cancel or
' closing the form can set a shared flag that stops it. The chart button reads the grid back into
' arrays and binds them to a Dundas chart laid over the grid.
Imports Dundas.Charting

Public Class FrmSummorizeDataTable

#Region " Private Members "

    ''' <summary>
    ''' Source table. It must be assigned through DataTable_ before the form loads, because
    ''' Fill_ComboBoxes reads its columns on Load.
    ''' </summary>
    Private DataTableValue As DataTable
    ''' <summary>
    ''' Real column names kept parallel to the items of cboGroupByColumn, so SelectedIndex finds the
    ''' column while the combo shows captions.
    ''' </summary>
    Private GroupByColumnName() As String
    ''' <summary>
    ''' Same indexing as the items of cboAggregateColumn.
    ''' </summary>
    Private AggregateColumnName() As String
    ''' <summary>
    ''' Column types at the same indexes, read by IsValidAggregateType.
    ''' </summary>
    Private AggregateColumnDataType() As Type
    ''' <summary>
    ''' Set by Cancel or by closing the form, and checked once per group by the OK loop, which
    ''' resets it to False when it stops on it.
    ''' </summary>
    Private bolCancelOperation_ As Boolean = False

#End Region

#Region " Properties "

    Public Property DataTable_() As DataTable
        Get
            Return DataTableValue
        End Get
        Set(ByVal Value As DataTable)
            DataTableValue = Value
        End Set
    End Property

#End Region

#Region " Form's Events "
    ''' <summary>
    ''' A loop that is still running inside Application.DoEvents sees the flag and leaves at its
    ''' next group.
    ''' </summary>
    Private Sub FrmSummorizeDataTable_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        bolCancelOperation_ = True
    End Sub

    Private Sub FrmSummorizeDataTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Fill_ComboBoxes()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            'Validation
            Dim strMessage As String

            ' SUM or AVG on a non-numeric column is refused here, before the grid is cleared. The
            ' message names the chosen function and column.
            If IsValidAggregateType() = False Then
                strMessage = ""
                strMessage += "انجام عملیات  محاسبه " & cboAggregateFunction.Text & vbNewLine & _
                                    " بر روی فیلد " & vbNewLine & _
                                    "[" & cboAggregateColumn.Text & "]" & vbNewLine & _
                                     " امکان پذیر نمی باشد "
                strMessage += ""

                WelmeviaLibrary.Msg.Err(strMessage, "خطا")
                cboAggregateFunction.Focus()
                Exit Sub
            End If
            'reset chart if showable
            If btnShowChart.Checked = True Then
                ' With Checked True the validation is skipped and the button only runs its hide
                ' branch, so an old chart never stays over the new results.
                btnShowChart.PerformClick()
            End If

            'Operations
            PanelFields.Enabled = False
            ' The progress panel appears and Cancel gets focus, so the user can stop a long run.
            PanelOperationFillGrid.Visible = True
            btnCancel.Focus()

            GridEX1.ClearItems()
            Application.DoEvents()

            Dim DV_ As DataView
            Dim DT_Grp As DataTable
            DV_ = New DataView(DataTableValue)
            ' With distinct=True and one column, ToTable keeps one row per distinct value. For
            ' example, group values A, B, A give rows A and B. Each row then costs one Compute
            ' call.
            DT_Grp = DV_.ToTable(True, GroupByColumnName(cboGroupByColumn.SelectedIndex))

            Dim Row_Count As Integer
            Dim ii As Integer
            Dim GroupValue As String

            Application.DoEvents()

            ' Holds the last index, not the count. With 100 groups the loop runs 0 to 99 and the
            ' label reads "50 of 99".
            Row_Count = DT_Grp.Rows.Count - 1
            For ii = 0 To Row_Count
                If IsNothing(DT_Grp.Rows(ii)(GroupByColumnName(cboGroupByColumn.SelectedIndex))) = False Then
                    ' The flag is checked before each group and reset, so the next OK click starts
                    ' clean.
                    If bolCancelOperation_ = True Then
                        bolCancelOperation_ = False
                        Exit For
                    Else
                        ' Converted to text because ReturnAggregateValue builds its filter from a
                        ' string.
                        GroupValue = DT_Grp.Rows(ii)(GroupByColumnName(cboGroupByColumn.SelectedIndex)).ToString()
                        GridEX1.AddItem(GroupValue, ReturnAggregateValue(GroupValue))
                        ' The label is updated and messages are pumped at ii = 0, 50, 100 and so
                        ' on. Only at these points can Cancel clicks or a form close be processed.
                        If ii Mod 50 = 0 Then
                            lblOperationINFO.Text = "تعداد " & ii.ToString() & " از " & Row_Count.ToString()
                            Application.DoEvents()
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Errors from Compute or the grid are reported here. Finally re-enables the fields and
            ' hides progress whether the loop ended or failed.
            WelmeviaLibrary.Msg.Err("خطایی در محاسبه پیش آمده است" & vbNewLine & vbNewLine & ex.Message, "خطا")
        Finally
            PanelFields.Enabled = True
            PanelOperationFillGrid.Visible = False
        End Try
    End Sub

    Private Sub cboGroupByColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroupByColumn.SelectedIndexChanged
        Try
            ' Any exception while renaming is ignored, for example when the grid column is not
            ' found.
            GridEX1.CurrentTable.Columns("GroupByColumn").Caption = cboGroupByColumn.Text
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboAggregateColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAggregateColumn.SelectedIndexChanged
        Try
            ' The caption is rebuilt from both combos, using the same format as the function
            ' handler, so changing either one keeps it current.
            GridEX1.CurrentTable.Columns("AggregateColumn").Caption = cboAggregateColumn.Text & " (" & cboAggregateFunction.Text & ")"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnShowChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowChart.Click
        'Validation
        If btnShowChart.Checked = False Then
            ' The chart limit defaults to 50 and non-numeric text is reset to 50. CInt rounds
            ' numeric text, so "12.6" becomes 13.
            Dim M As Integer = 50
            If IsNumeric(txtChartMaxAxixX.Text) = True Then
                M = CInt(txtChartMaxAxixX.Text)
            Else
                txtChartMaxAxixX.Text = 50
            End If
            ' The warning appears only when both values exceed 50. For example, 80 rows with a
            ' limit of 30 draw without asking.
            If GridEX1.RowCount > 50 And M > 50 Then
                Dim strMessage As String = ""
                strMessage += "تعداد رکوردهای خروجی بیشتر از حد متعارف نمودار می باشد" & vbNewLine
                strMessage += "در این حالت خروجی نمودار ناخوانا می باشد" & vbNewLine & vbNewLine
                strMessage += "آیا با این وجود از نمایش نمودار مطمئن هستید"
                If MsgBox(strMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxRight, "توجه") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If

        ' The button is disabled while Fill_Chart runs, so repeated clicks cannot start a second
        ' fill.
        btnShowChart.Enabled = False
        btnShowChart.Checked = Not btnShowChart.Checked
        If btnShowChart.Checked = True Then
            btnShowChart.Text = "مخفی کردن نمودار"
            Call Fill_Chart()
        Else
            PanelChart.Visible = False
            btnShowChart.Text = "مشاهده نمودار"
        End If
        btnShowChart.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The loop stops at its next check, but the progress panel is hidden at once.
        bolCancelOperation_ = True
        PanelOperationFillGrid.Visible = False
    End Sub

    Private Sub cboAggregateFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAggregateFunction.SelectedIndexChanged
        Try
            GridEX1.CurrentTable.Columns("AggregateColumn").Caption = cboAggregateColumn.Text & " (" & cboAggregateFunction.Text & ")"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Home and End jump to the first and last grid rows.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                GridEX1.MoveFirst()
            Case Keys.End
                GridEX1.MoveLast()
        End Select
    End Sub

#End Region

#Region " Private Methods "

    Private Sub Fill_ComboBoxes()
        'GroupBy Column
        cboGroupByColumn.Items.Clear()
        ReDim GroupByColumnName(DataTableValue.Columns.Count - 1)
        Dim ii As Integer
        For ii = 0 To DataTableValue.Columns.Count - 1
            cboGroupByColumn.Items.Add(DataTableValue.Columns(ii).Caption.ToString())
            GroupByColumnName(ii) = DataTableValue.Columns(ii).ColumnName
        Next
        ' Setting SelectedIndex raises the SelectedIndexChanged handlers, which rename the grid
        ' column captions.
        If cboGroupByColumn.Items.Count > 0 Then
            cboGroupByColumn.SelectedIndex = 0
        End If
        'Aggregate Column
        cboAggregateColumn.Items.Clear()
        ReDim AggregateColumnName(DataTableValue.Columns.Count - 1)
        ReDim AggregateColumnDataType(DataTableValue.Columns.Count - 1)
        For ii = 0 To DataTableValue.Columns.Count - 1
            cboAggregateColumn.Items.Add(DataTableValue.Columns(ii).Caption.ToString())
            AggregateColumnName(ii) = DataTableValue.Columns(ii).ColumnName
            AggregateColumnDataType(ii) = DataTableValue.Columns(ii).DataType
        Next
        If cboAggregateColumn.Items.Count > 0 Then
            cboAggregateColumn.SelectedIndex = 0
        End If

        'Aggregate Function
        cboAggregateFunction.Items.Clear()
        With cboAggregateFunction
            .Items.Add("جمع")
            .Items.Add("تعداد")
            .Items.Add("بزرگترین مقدار")
            .Items.Add("کوچکترین مقدار")
            .Items.Add("میانگین")
            ' Index 1 maps to COUNT in ReturnAggregateValue, which IsValidAggregateType accepts
            ' for any column type.
            .SelectedIndex = 1
        End With
    End Sub
    ''' <summary>
    ''' Scans the grid rows, comparing the text of each GroupByColumn cell with value_. It returns
    ''' False on the first match, and True when nothing matches or the grid is empty.
    ''' </summary>
    Private Function IsUniqGroupByValueInGridEX(ByVal value_ As Object) As Boolean
        Dim bolOK As Boolean = True
        Dim ii As Integer
        For ii = 0 To GridEX1.RowCount - 1
            If GridEX1.GetRow(ii).Cells("GroupByColumn").Value.ToString() = value_.ToString() Then
                bolOK = False
                Exit For
            End If
        Next
        Return bolOK
    End Function
    Private Function ReturnAggregateValue(ByVal GroupValue_ As String) As Object
        Dim strSelectForValue As String = ""
        ' The indexes follow the item order added in Fill_ComboBoxes: 0 SUM, 1 COUNT, 2 MAX, 3
        ' MIN, 4 AVG.
        Select Case cboAggregateFunction.SelectedIndex
            Case 0
                strSelectForValue = "SUM"
            Case 1
                strSelectForValue = "COUNT"
            Case 2
                strSelectForValue = "MAX"
            Case 3
                strSelectForValue = "MIN"
            Case 4
                strSelectForValue = "AVG"
        End Select
        ' The column name is bracketed, with backslash and ] escaped for the expression parser.
        ' For example, Price]X becomes SUM([Price\]X]).
        strSelectForValue += "([" & AggregateColumnName(cboAggregateColumn.SelectedIndex).Replace("\", "\\").Replace("]", "\]") & "])"

        Dim strSelectForGroupBy As String = ""
        If IsNothing(GroupValue_) = True Then GroupValue_ = ""
        ' Single quotes are doubled so the value stays one string literal, e.g. it's becomes
        ' 'it''s'.
        GroupValue_ = Replace(GroupValue_.ToString(), "'", "''")
        strSelectForGroupBy = "[" & GroupByColumnName(cboGroupByColumn.SelectedIndex).Replace("\", "\\").Replace("]", "\]") & "] = '" & GroupValue_ & "' "

        ' Compute evaluates the aggregate over only the rows that match the filter. It scans the
        ' whole table on every call.
        Return DataTableValue.Compute(strSelectForValue, strSelectForGroupBy)
    End Function
    Private Function IsValidAggregateType() As Boolean
        Dim bolOK As Boolean = False
        Select Case cboAggregateFunction.SelectedIndex
            Case 0, 4
                ' Compares the uppercase full type name. Any type not listed, such as System.Byte,
                ' gives False for SUM and AVG.
                Select Case AggregateColumnDataType(cboAggregateColumn.SelectedIndex).ToString.ToUpper
                    Case "System.Double".ToUpper, "System.Decimal".ToUpper, "System.Int64".ToUpper, "System.Int32".ToUpper, "System.Int16".ToUpper, "System.Single".ToUpper
                        bolOK = True
                End Select
            Case 1, 2, 3
                bolOK = True
        End Select

        Return bolOK
    End Function
    Private Sub Fill_Chart()

        PanelOperationFillChart.Visible = True
        Application.DoEvents()

        ' An interval of 1 gives every group its own label. Turning the labels -90 degrees keeps
        ' long group texts from overlapping.
        Chart1.ChartAreas("Default").AxisX.Margin = False
        Chart1.ChartAreas("Default").AxisX.Interval = 1
        Chart1.ChartAreas("Default").AxisX.LabelStyle.Font = New Font("tahoma", 8, FontStyle.Regular)
        Chart1.ChartAreas("Default").AxisX.LabelStyle.FontAngle = -90

        Dim OKToDrawChart As Boolean = True
        Dim strGroupBy, strAggregate As String, ValueGroupBy(), ValueAggregate() As Object
        strGroupBy = GridEX1.CurrentTable.Columns("GroupByColumn").Caption
        strAggregate = GridEX1.CurrentTable.Columns("AggregateColumn").Caption
        ReDim ValueGroupBy(GridEX1.RowCount - 1)
        ReDim ValueAggregate(GridEX1.RowCount - 1)

        'Maximum Row to Draw
        Dim MaxRowToDrawChart As Integer = 50
        If IsNumeric(txtChartMaxAxixX.Text) = True Then
            MaxRowToDrawChart = CInt(txtChartMaxAxixX.Text)
        Else
            txtChartMaxAxixX.Text = 50
        End If
        ' With 30 grid rows and a limit of 50, the bound becomes 29. The arrays are then resized
        ' to bound 29, so all 30 rows are drawn.
        If MaxRowToDrawChart > GridEX1.RowCount Then
            MaxRowToDrawChart = GridEX1.RowCount - 1
        End If
        ' With 100 rows and a limit of 50, the arrays are resized to upper bound 50, so rows 0
        ' through 50 are drawn.
        If ValueAggregate.Length > MaxRowToDrawChart Then
            ReDim ValueGroupBy(MaxRowToDrawChart)
            ReDim ValueAggregate(MaxRowToDrawChart)
        End If

        ' The values are compared as Objects at run time, so numeric cells of different types can
        ' be compared.
        Dim MaxYValue_ As Object = 0
        Dim jj As Integer
        For jj = 0 To ValueAggregate.Length - 1
            If jj = 0 Or jj Mod 10 = 0 Then
                Application.DoEvents()
            End If

            ValueGroupBy(jj) = GridEX1.GetRow(jj).Cells("GroupByColumn").Value
            ValueAggregate(jj) = GridEX1.GetRow(jj).Cells("AggregateColumn").Value
            ' A single non-numeric aggregate, such as an empty result, turns off the whole chart
            ' rather than skipping that point.
            If IsNumeric(ValueAggregate(jj)) = True Then
                If ValueAggregate(jj) > MaxYValue_ Then
                    MaxYValue_ = ValueAggregate(jj)
                End If
            Else
                OKToDrawChart = False
            End If
        Next

        If OKToDrawChart = True Then
            ' The Y axis tops out at the largest value drawn.
            Chart1.ChartAreas(0).AxisY.Maximum = MaxYValue_
            Chart1.Series(0).Points.DataBindXY(ValueGroupBy, ValueAggregate)
        Else
            ' A single placeholder point with value 0 is bound instead, and its X label carries
            ' the message.
            ReDim ValueGroupBy(0)
            ReDim ValueAggregate(0)
            ValueGroupBy(0) = "مقادیر نمودار معتبر نیستند"
            ValueAggregate(0) = 0
            Chart1.ChartAreas(0).AxisY.Maximum = 0
            Chart1.Series(0).Points.DataBindXY(ValueGroupBy, ValueAggregate)
        End If
        PanelOperationFillChart.Visible = False
        PanelChart.Visible = True
        ' The chart panel copies the grid's size and position so that it covers the grid.
        PanelChart.Size = GridEX1.Size
        PanelChart.Location = GridEX1.Location

    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case Skin.DefaultSkin.ActiveSkinName
            ' The default skin keeps the designer styles.
            Case Skin.DefaultSkin.SkinName.DefaultSkin
            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                ' The Chortkeh skin switches the panels, combos, labels, buttons and grid to
                ' Office2003 styles and makes the label text white.
                PanelChart.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                PanelFields.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                PanelChart.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                cboAggregateColumn.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                cboAggregateFunction.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                cboGroupByColumn.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                LabelX1.ForeColor = Color.White
                LabelX2.ForeColor = Color.White
                LabelX3.ForeColor = Color.White
                LabelX5.ForeColor = Color.White
                btnShowChart.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                btnOK.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
                GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        End Select

    End Sub

End Class
