''' <summary>
''' Imports accounting document headers from a spreadsheet loaded into UcReadExcel1's grid. Saving
''' first checks insert permission, then INSERT_ walks every grid row. For each row it cleans three
''' cells (number, date, description), checks them, and inserts a temporary document header in its
''' own transaction, colouring the row by outcome. Rejected rows and their reasons collect in a
''' table bound to GridEX1, which can be exported to a spreadsheet. When the form was opened from a
''' visible AC_FrmSelectDocH held in CalledForm_, that form's grid is refilled after the import.
''' </summary>
Public Class AC_FrmTransferDocH_ViaExcel

    ''' <summary>
    ''' Set by the opening form before showing. Nothing means no other form is refreshed after
    ''' saving.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

#Region "Form Events"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        Call SaveData()
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape goes through btnExit, so closing by key takes the same path as the button.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is swallowed (Handled and SuppressKeyPress stop the default key action) and a TAB is
    ''' sent, so focus moves to the next control. This only applies to controls whose KeyDown is
    ''' wired to this handler.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' After an import, GridEX1 holds the rejected rows with their reasons, so this exports the
    ''' rejection list. Any export error is only shown as a message.
    ''' </summary>
    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            WelmeviaLibrary.JanusGridEX.Save_In_XLS(Me.GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region "Insert Data"

    ''' <summary>
    ''' Permission is checked first, so nothing is inserted when CanInsert fails.
    ''' </summary>
    Private Sub SaveData()
        If (Not Validating_()) Then Exit Sub
        Call INSERT_()

        '----------------------------------------------------

        If (IsNothing(Me.CalledForm_) = False) AndAlso (TypeOf Me.CalledForm_ Is AC_FrmSelectDocH) Then
            Dim Temp_Form As AC_FrmSelectDocH = CType(Me.CalledForm_, AC_FrmSelectDocH)

            ' The caller's grid is refilled only if that form is still on screen.
            If (Temp_Form.Visible = True) Then
                Temp_Form.Fill_Grid()
            End If
        End If
    End Sub
    Private Function Validating_() As Boolean

        If (ERP_WinFormApp.General.GN_Validation.CanInsert(True) = False) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' _DT gathers one row per rejected source row. Its column order (DocNo, FDate, RowDesc,
    ''' ErrDesc) matches the arrays passed to Rows.Add below.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim ReturnValue As Boolean = False
        Dim Err_Description As String = ""
        Dim _DT As New DataTable
        With _DT
            .Columns.Add("DocNo")
            .Columns.Add("FDate")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With

        Try
            ' The save button and the reader are disabled for the whole loop, because DoEvents
            ' below lets UI events run between rows.
            Me.btnSaveAndClose.Enabled = False
            Me.UcReadExcel1.Enabled = False

            ' One connection object is reused. It is opened at the start of each row and closed in
            ' that row's Finally, so every row starts with a fresh open and a new transaction.
            Dim SqlCn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            '================================= read data 
            For I As Integer = 0 To Me.UcReadExcel1.CurrentGridEX.RowCount - 1
                ' An exception inside a row is caught. That row is coloured as not inserted and
                ' listed in the rejection list, and the loop goes on.
                Try
                    If (SqlCn.State = ConnectionState.Closed) Then SqlCn.Open()

                    ' Each row has its own transaction and commits only after a successful insert.
                    ' Rows already committed stay in place when later rows fail.
                    Dim SqlTrans As SqlClient.SqlTransaction = SqlCn.BeginTransaction
                    Dim isError_BySondoghati As Boolean = False

                    '----------------------------------------------------------------

                    Me.UcReadExcel1.CurrentGridEX.MoveTo(I)
                    ' Lets the grid repaint the moved position and the row colours while a long
                    ' import runs.
                    My.Application.DoEvents()

                    ' Cells are read by position 0, 1 and 2, not by header, so the sheet's first
                    ' three columns must be number, date and description. Empty cells become ""
                    ' through the default argument.
                    Dim _DocNo As String
                    Dim _FDate As String
                    Dim _RowDescription As String
                    '-------------------------------------------------------------
                    Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH(SqlTrans, SqlCn)
                    '---------------------------------------------------------- 
                    _DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    _FDate = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                    _RowDescription = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")

                    ' Extra blanks are removed and the ends trimmed before any check, so " 12 "
                    ' becomes "12".
                    _DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(_DocNo).Trim
                    _FDate = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(_FDate).Trim
                    _RowDescription = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(_RowDescription).Trim

                    _DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(_DocNo).Trim
                    _FDate = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(_FDate)
                    _RowDescription = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(_RowDescription)
                    ' IsNumeric accepts fractions. For example, "12.5" passes here and is
                    ' rejected by the next check.
                    If (Not IsNumeric(_DocNo)) Then
                        ' The checks form an ordered chain. The first one that fails sets
                        ' Err_Description and the rest are skipped. For example, "0" is numeric
                        ' but fails the <= 0 test, while "7" moves on to the date checks.
                        Err_Description = "شماره سند صحیح نمی باشد"
                    ElseIf CDbl(_DocNo) <= 0 OrElse CDbl(_DocNo) <> Math.Floor(CDbl(_DocNo)) Then
                        Err_Description = "شماره سند صحیح نمی باشد"
                    ElseIf WelmeviaLibrary.FarsiDate.Test_Date(_FDate) <> "" Then
                        ' Test_Date returns an empty string for a valid date, so any non-empty
                        ' result rejects the row.
                        Err_Description = "تاریخ سند صحیح نمی باشد"
                    ElseIf _FDate < ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart Or _FDate > ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd Then
                        ' A date equal to the financial year's start or end passes, because only
                        ' dates strictly outside those bounds are rejected.
                        Err_Description = "تاریخ سند در محدوده تاریخ دوره مالی نمی باشد"
                    ElseIf (AC_DocH.IsUnique_DocNo(CLng(_DocNo), -1)) = False Then
                        ' Uniqueness is checked through the same AC_DocH object, which is bound to
                        ' this row's transaction, before the insert.
                        Err_Description = "شماره سند تکراری می باشد"
                    Else
                        '-------------------------------------------------------------------
                        '5 Insert 
                        Dim ID_ As System.Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier
                        ' The string form of the new Guid is passed as the last argument of
                        ' Insert_.
                        Dim _IntID As String = ID_.ToString
                        '------------------------
                        If AC_DocH.Insert_(CLng(_DocNo), _FDate, ERP_Common.Enums.AC_Fix_DocHType.AC_Temp, ERP_Common.Enums.GN_Fix_Systems.None, _RowDescription, _IntID) = False Then
                            ' When Insert_ returns False, no commit happens and the row falls
                            ' through to the rejection list.
                            Err_Description = "بروز مشکل در ثبت سند"
                        Else
                            '-------------------------------------------------------------------
                            '7 Commit Sql Tranzanction 
                            SqlTrans.Commit()
                            '-------------------------------------------------------------------
                            '8 set Status
                            If (isError_BySondoghati = True) Then   ''''Error 
                                Dim gsWithError As New Janus.Windows.GridEX.GridEXFormatStyle()
                                gsWithError.BackColor = Me.UcReadExcel1.InsertedWithError_Color
                                Me.UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = gsWithError

                            Else    '''' Insert Without Error..

                                Dim gsCorrect As New Janus.Windows.GridEX.GridEXFormatStyle()
                                ' Committed rows get InsertdCorrectly_Color.
                                gsCorrect.BackColor = Me.UcReadExcel1.InsertdCorrectly_Color
                                Me.UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = gsCorrect

                            End If
                            ' Skips the rejection-list code below, so successful rows never appear
                            ' in GridEX1. The Finally still closes the connection.
                            Continue For
                        End If
                        '------------------------
                    End If
                    '-------------------------------------------------------------------
                    _DT.Rows.Add(New Object() {_DocNo, _FDate, _RowDescription, Err_Description})
                    ' Reached by every failed check. The row is listed with its cleaned values and
                    ' coloured NotInserted_Color.
                    Dim gs As New Janus.Windows.GridEX.GridEXFormatStyle()
                    gs.BackColor = Me.UcReadExcel1.NotInserted_Color
                    Me.UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = gs
                Catch rowEx As Exception
                    ' The raw cell values are read again, uncleaned, so the list shows what the
                    ' sheet held, with the exception message as the reason.
                    _DT.Rows.Add(New Object() {WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, ""), WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, ""), WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(I).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, ""), rowEx.Message})
                    Dim gsFailed As New Janus.Windows.GridEX.GridEXFormatStyle()
                    gsFailed.BackColor = Me.UcReadExcel1.NotInserted_Color
                    Me.UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = gsFailed
                    '-------------------
                Finally
                    ' This runs on every path, including Continue For, so the connection is closed
                    ' before the next row opens it.
                    If (SqlCn.State = ConnectionState.Open) Then SqlCn.Close()
                End Try
            Next

        Catch ex As Exception
            ' Catches errors outside the per-row Try, such as reading RowCount. Any such error
            ' ends the loop.
            MessageBox.Show(ex.Message)
            '----------------------------------
        Finally
            ' Controls are re-enabled whether the loop finished or stopped.
            Me.btnSaveAndClose.Enabled = True
            Me.UcReadExcel1.Enabled = True
        End Try

        ' Bound only after the loop, so the list appears once the import ends and holds the rows
        ' rejected up to that point. An empty table means no row was rejected.
        Me.GridEX1.DataSource = _DT
        Return ReturnValue
    End Function


#End Region

#Region "Functions"

    Private Sub FormLoadEvents()
        ' The size set in the designer becomes the minimum, so the form cannot shrink below it.
        Me.MinimumSize = Me.Size
        Call SetUserAccess()

        '------------------------
        Call LoadSettings()

    End Sub

    Private Sub LoadSettings()
        Try
            ' A styling error is ignored, so the form still opens.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

            '--------------
        End Try
    End Sub

    Private Sub SaveSettings()
        Try

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
