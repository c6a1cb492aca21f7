' Finds rows in the journal-lines grid (GridEX1) of the AC_FrmNewDocH form referenced by
' TargetForm_, searching down with Find_Next or up with Find_Previous. The combo box chooses which
' column is compared. Text columns match by substring, also trying GetFarsi and GetArabic variants
' of the typed text. Amount columns match only by exact Decimal equality. Each search starts
' beside the grid's current row and stops at the first match, which it moves the grid to; when
' nothing matches, an info message is shown instead.
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.RecordsSchema

Public Class AC_FrmFindInNewDocH
    ''' <summary>
    ''' Must be assigned by the opener before any search runs, since both searches read its GridEX1
    ''' without checking for Nothing.
    ''' </summary>
    Public TargetForm_ As AC_FrmNewDocH
#Region "Form Event Handlers"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Me.Find_Next()
    End Sub
    Private Sub btnFindPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindPrevious.Click
        Me.Find_Previous()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape is routed through btnExit so closing always goes through FormClosing and therefore
    ''' SaveSettings.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, so pressing it in the search box moves focus to
    ''' the next control rather than reaching the form.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Form Related Functions and Subs"

    Private Sub FormLoadEvents()
        FillCombo()
        ' Runs after FillCombo and before the settings load, fixing the design-time size as the
        ' smallest the user can shrink the dialog to.
        Me.MinimumSize = Me.Size

        Me.SetUserAccess()
        Me.LoadSettings()

    End Sub


    ''' <summary>
    ''' Item order matters: Find_Next and Find_Previous branch on SelectedIndex, where 0 to 2 map to
    ''' the AC_AccountTree_ID_C, AC_AccountTree_ID_N and RowDesc text cells and 3 to 5 map to the
    ''' BedTot, BesTot and Tot amount cells.
    ''' </summary>
    Private Sub FillCombo()
        With cboSearchParams
            .Items.Add("کد حساب")
            .Items.Add("نام حساب")
            .Items.Add("شرح آرتیکل")
            .Items.Add("مبلغ بدهکار")
            .Items.Add("مبلغ بستانکار")
            .Items.Add("مبلغ")
            .SelectedIndex = 0
        End With


    End Sub

    ''' <summary>
    ''' Scans forward from the row after the current one to the last row. For example, with the
    ''' current row at position 4 and RowCount 10, rows 5 through 9 are checked. With no current row
    ''' the scan starts at row 0. If the current row is already last, the loop is empty and only the
    ''' end-of-search message appears.
    ''' </summary>
    Private Sub Find_Next()

        Dim strSearchValue As String = Me.txtSearch.Text.Trim
        ' Three forms of the same trimmed text are compared, so a cell matches if it contains any
        ' one of them. Because Contains("") is true, an empty search box matches the very first
        ' scanned row.
        Dim ZerSearchValue As String = GetFarsi(Me.txtSearch.Text.Trim)
        Dim BalaSearchValue As String = GetArabic(Me.txtSearch.Text.Trim)
        Dim intCurrentRow As Integer = 0
        Dim intLastRow As Integer = TargetForm_.GridEX1.RowCount - 1
        Dim intIterator As Integer
        If IsNothing(TargetForm_.GridEX1.CurrentRow) = False Then
            intCurrentRow = TargetForm_.GridEX1.CurrentRow.Position + 1
        End If
        ' Lets pending window messages be processed before the possibly long row loop begins.
        My.Application.DoEvents()

        For intIterator = intCurrentRow To intLastRow
            Select Case cboSearchParams.SelectedIndex
                Case 0           '----------0
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("AC_AccountTree_ID_C").Value, "")
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        ' Moving the grid to the match and focusing it makes that row current, so
                        ' the next Find Next call starts just after it.
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 1           '----------1
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("AC_AccountTree_ID_N").Value, "")
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 2           '----------2
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("RowDesc").Value, "")
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 3           '----------3
                    ' A non-numeric search text leaves S at -1, and cells are read with -1 as
                    ' their default too, so the comparison always works on Decimals without
                    ' throwing.
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("BedTot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 4           '----------4
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("BesTot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 5           '----------5
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("Tot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
            End Select
        Next

        ' Reached only when the loop finishes without an Exit Sub, meaning no row from the start
        ' position onward matched.
        WelmeviaLibrary.Msg.Info("جستجو پایان یافت")

    End Sub

    ''' <summary>
    ''' Mirror of Find_Next scanning toward row 0. From current position 4 it checks rows 3, 2, 1,
    ''' 0. With no current row it starts from the last row. From position 0 the start is -1, so the
    ''' loop body never runs and only the end message shows.
    ''' </summary>
    Private Sub Find_Previous()
        Dim strSearchValue As String = Me.txtSearch.Text.Trim
        Dim ZerSearchValue As String = GetFarsi(Me.txtSearch.Text.Trim)
        Dim BalaSearchValue As String = GetArabic(Me.txtSearch.Text.Trim)
        Dim intCurrentRow As Integer = TargetForm_.GridEX1.RowCount - 1
        Dim intLastRow As Integer = 0
        Dim intIterator As Integer
        If IsNothing(TargetForm_.GridEX1.CurrentRow) = False Then
            intCurrentRow = TargetForm_.GridEX1.CurrentRow.Position - 1
        End If
        My.Application.DoEvents()

        ' Step -1 is required here because the start index is at or above the end index 0; without
        ' it the loop would run only when both are equal.
        For intIterator = intCurrentRow To intLastRow Step -1
            Select Case cboSearchParams.SelectedIndex
                Case 0           '----------0
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("AC_AccountTree_ID_C").Value, "")
                    ' Or does not short-circuit in VB, so all three Contains calls are evaluated
                    ' for every row; the result is the same as OrElse, only slower.
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 1           '----------1
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("AC_AccountTree_ID_N").Value, "")
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 2           '----------2
                    Dim curentValue As String = GetStringValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("RowDesc").Value, "")
                    If curentValue.Contains(strSearchValue) Or curentValue.Contains(ZerSearchValue) Or curentValue.Contains(BalaSearchValue) Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 3           '----------3
                    ' The text is parsed again for every row, since S is declared inside the
                    ' Select branch; any edit made between clicks is picked up on the next search.
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("BedTot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 4           '----------4
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("BesTot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
                Case 5           '----------5
                    Dim S As Decimal = -1
                    If IsNumeric(Me.txtSearch.Text.Trim) Then
                        S = CDec(Me.txtSearch.Text.Trim)
                    End If

                    Dim curentValue As Decimal = GetNumericValue(TargetForm_.GridEX1.GetRow(intIterator).Cells("Tot").Value, -1)
                    If curentValue = S Then
                        TargetForm_.GridEX1.MoveTo(intIterator)
                        TargetForm_.GridEX1.Focus()
                        Exit Sub
                    End If
            End Select
        Next

        ' Same end-of-search notice as Find_Next, shown whenever the backward scan passes row 0
        ' without a match.
        WelmeviaLibrary.Msg.Info("جستجو پایان یافت")

    End Sub

    ''' <summary>
    ''' Called last during load, after SetUserAccess, and paired with SaveSettings, which runs from
    ''' FormClosing. The Try/Catch discards any exception so that loading always finishes.
    ''' </summary>
    Private Sub LoadSettings()

        Try

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs on every close, including Escape via btnExit. Exceptions are caught and ignored so that
    ''' closing is never blocked.
    ''' </summary>
    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Called during load between FillCombo and LoadSettings, before the dialog is shown to the
    ''' user.
    ''' </summary>
    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
