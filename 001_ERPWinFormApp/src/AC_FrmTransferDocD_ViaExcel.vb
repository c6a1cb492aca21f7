' Imports journal article rows from a spreadsheet grid into existing accounting documents, using a
' separate database transaction for each row. Saving first checks that inserting is allowed. It
' then walks every row of the reader control's grid, normalizes and checks the cells, resolves the
' document header, account and optional float account IDs, and inserts an article. Each processed
' row is colored by its outcome. Rejected rows and their error text are collected into a table
' bound to GridEX1, which can then be exported. After saving, a visible AC_FrmSelectDocH held in
' CalledForm_ has its grid refreshed.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Accounting
Imports ERP_Common
Imports ERP_WinFormApp.General
Public Class AC_FrmTransferDocD_ViaExcel

    ''' <summary>
    ''' The form to refresh after a save; it is used only when it is an AC_FrmSelectDocH.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData()
    End Sub

    ''' <summary>
    ''' This runs on every close, including the Escape key and the exit button.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Escape is routed through the exit button, so closing follows the same path as a click.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case Windows.Forms.Keys.F2
            Case Windows.Forms.Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    ''' <summary>
    ''' Enter is swallowed and turned into a Tab, so pressing Enter moves focus to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' After a save, GridEX1 holds the rejected rows, so this exports the error list. Export
    ''' failures are shown to the user rather than thrown.
    ''' </summary>
    Private Sub btnSaveExcel_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            JanusGridEX.Save_In_XLS(Me.GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

#Region "Sub And Functions"

    ''' <summary>
    ''' The calling grid is refreshed only after INSERT_ has processed all rows, so it shows the
    ''' newly inserted articles.
    ''' </summary>
    Private Sub SaveData()
        If Validating_() = False Then Exit Sub
        INSERT_()
        If ((Not (IsNothing(CalledForm_))) AndAlso (TypeOf (CalledForm_) Is AC_FrmSelectDocH)) Then
            If CType(CalledForm_, AC_FrmSelectDocH).Visible Then
                CType(CalledForm_, AC_FrmSelectDocH).Fill_Grid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The save continues only when the general insert-permission check returns True.
    ''' </summary>
    Private Function Validating_() As Boolean
        If GN_Validation.CanInsert(True) = False Then Return False
        Return True
    End Function

    Private Function INSERT_() As Boolean
        INSERT_ = False
        Dim ErrDesc As String = ""
        ' Columns follow the spreadsheet order plus ErrDesc. One row is added per rejected
        ' spreadsheet line.
        Dim dt As New Data.DataTable
        With dt
            .Columns.Add("DocNo")
            .Columns.Add("AC_AccountTree_FullCode")
            .Columns.Add("BedTot")
            .Columns.Add("BesTot")
            .Columns.Add("RowDesc")
            .Columns.Add("AC_AccountFloat_RowCode")
            .Columns.Add("ErrDesc")
        End With
        Try
            ' Save and the reader are disabled so the DoEvents calls inside the loop cannot start
            ' a second import. The outer Finally turns them back on.
            btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False
            ' One connection is reused for all rows. It is opened at the start of each row and
            ' closed in that row's Finally block.
            Dim Cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim TrnNewItem As SqlClient.SqlTransaction
            ' Each row has its own Try and transaction, so a bad row is recorded and the loop
            ' moves on to the next one.
            For i = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1
                Try
                    If Cnn.State = ConnectionState.Closed Then Cnn.Open()
                    TrnNewItem = Cnn.BeginTransaction
                    Dim SendToNextInsert As Boolean = False
                    ' The grid moves to the current row and repaints, so the user can watch
                    ' progress.
                    UcReadExcel1.CurrentGridEX.MoveTo(i)
                    My.Application.DoEvents()
                    Dim obj_Head As New AC_DocH
                    Dim obj_Accounts As New AC_AccountTree
                    Dim obj_AccountsFloat As New AC_AccountFloat
                    Dim obj_Articles As New AC_DocD(TrnNewItem, Cnn)

                    Dim DocNo, AccFullCode, RowDesc, BedTot, BesTot, FloatCode As String
                    ' Cells are read by display position, not by column name. Positions 0 to 4 are
                    ' document number, account full code, BedTot, BesTot and row description.
                    DocNo = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    AccFullCode = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                    BedTot = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                    BesTot = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    RowDesc = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(4)).Value, "")
                    FloatCode = ""
                    ' The float code comes from position 5 only when the grid has at least six
                    ' columns. With five columns it stays empty and no float account is used.
                    If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 6 Then FloatCode = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(5)).Value, "")

                    ' Each value passes through both helpers before validation, so the checks see
                    ' normalized text.
                    DocNo = GetRemoveExtraBlank(DocNo).Trim
                    AccFullCode = GetRemoveExtraBlank(AccFullCode).Trim
                    BedTot = GetRemoveExtraBlank(BedTot).Trim
                    BesTot = GetRemoveExtraBlank(BesTot).Trim
                    RowDesc = GetRemoveExtraBlank(RowDesc).Trim
                    FloatCode = GetRemoveExtraBlank(FloatCode).Trim

                    DocNo = GetFarsi(DocNo).Trim
                    AccFullCode = GetFarsi(AccFullCode).Trim
                    BedTot = GetFarsi(BedTot).Trim
                    BesTot = GetFarsi(BesTot).Trim
                    RowDesc = GetFarsi(RowDesc).Trim
                    FloatCode = GetFarsi(FloatCode).Trim

                    ' Checks run in order, and the first failure jumps to ConninueFor with its
                    ' message. The strings are compared as numbers through implicit conversion.
                    If Not IsNumeric(DocNo) Then
                        ErrDesc = "شماره سند صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf DocNo <= 0 OrElse CDbl(DocNo) <> Math.Floor(CDbl(DocNo)) Then
                        ErrDesc = "شماره سند صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf Not IsNumeric(BedTot) Then
                        ErrDesc = "مبلغ بدهکار صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf BedTot < 0 Then
                        ErrDesc = "مبلغ بدهکار صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf Not IsNumeric(BesTot) Then
                        ErrDesc = "مبلغ بستانکار صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf BesTot < 0 Then
                        ErrDesc = "مبلغ بستانکار صحیح نمی باشد" : GoTo ConninueFor
                    ElseIf BedTot = 0 And BesTot = 0 Then
                        ErrDesc = "مبلغ بدهکار یا بستانکار مشخص نیست" : GoTo ConninueFor
                    ElseIf BedTot > 0 And BesTot > 0 Then
                        ErrDesc = "فقط یکی از مبالغ بدهکار یا بستانکار را وارد کنید همزمان نمیتوانید هر دو مبلغ را وارد نمائید" : GoTo ConninueFor
                    End If

                    ' A missing header ID falls back to -1, which marks the document number as not
                    ' found.
                    Dim DocH_ID As Int64 = CType(GetNumericValue(obj_Head.Get_RowID(CType(DocNo, Long)), -1), Int64)
                    If DocH_ID = -1 Then
                        ErrDesc = "شماره سند در سیستم یافت نشد" : GoTo ConninueFor
                    End If

                    Dim AccTree_ID As Int64 = -1
                    ' The first matching active last-node account whose full code matches exactly
                    ' supplies the account ID.
                    Dim dt_Accounts As Data.DataTable = obj_Accounts.Select_All_LastNode_ExactlySame_FullRowCode(Enums.IsActive.Active, AccFullCode, False)
                    If dt_Accounts.Rows.Count > 0 Then
                        AccTree_ID = CType(GetNumericValue(dt_Accounts.Rows(0).Item("RowID"), -1), Int64)
                    Else
                        ErrDesc = "کد حساب در سیستم یافت نشد" : GoTo ConninueFor
                    End If


                    Dim AccFloat_ID As Int64 = -1
                    ' A float code that is present but not found does not reject the row.
                    ' AccFloat_ID stays -1 and the row is flagged for error coloring after the
                    ' insert.
                    Dim dt_AccountsFloat As Data.DataTable = obj_AccountsFloat.Select_By_RowCode(FloatCode, "")
                    If Not (FloatCode = "") Then
                        If dt_AccountsFloat.Rows.Count > 0 Then
                            AccFloat_ID = CType(GetNumericValue(dt_AccountsFloat.Rows(0).Item("RowID"), -1), Int64)
                        Else
                            SendToNextInsert = True
                        End If
                    End If

                    ' The sort position is taken through obj_Articles, which shares this row's
                    ' transaction and connection.
                    Dim SortInDocH As Int64 = obj_Articles.Get_New_SortInDocH(DocH_ID)

                    Dim UniqueType As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier()
                    Dim strUniqueType As String = UniqueType.ToString

                    ' Commit is reached only when Insert_ succeeds. A failed insert takes the same
                    ' rejection path as a validation error.
                    If (obj_Articles.Insert_(DocH_ID, AccTree_ID, AccFloat_ID, -1, -1, Enums.GN_Fix_Systems.Account, BedTot, BesTot, SortInDocH, -1, -1, -1, RowDesc, strUniqueType) = False) Then ErrDesc = "بروز مشکل در ثبت آرتیکل" : GoTo ConninueFor
                    TrnNewItem.Commit()
                    ' Rows with an unknown float code are inserted but colored with
                    ' InsertedWithError_Color. All other successful rows get
                    ' InsertdCorrectly_Color.
                    If SendToNextInsert Then
                        Dim Red_RowStyle As New Janus.Windows.GridEX.GridEXFormatStyle
                        Red_RowStyle.BackColor = UcReadExcel1.InsertedWithError_Color
                        UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = Red_RowStyle
                    Else
                        Dim Green_RowStyle As New Janus.Windows.GridEX.GridEXFormatStyle
                        Green_RowStyle.BackColor = UcReadExcel1.InsertdCorrectly_Color
                        UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = Green_RowStyle
                    End If
                    ' Successful rows skip the rejection block below.
                    Continue For
ConninueFor:
                    ' Reached only through GoTo. The cleaned values and the message are logged,
                    ' and the row is colored with NotInserted_Color.
                    dt.Rows.Add(DocNo, AccFullCode, BedTot, BesTot, RowDesc, FloatCode, ErrDesc)
                    Dim NotDone_RowStyle As New Janus.Windows.GridEX.GridEXFormatStyle
                    NotDone_RowStyle.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = NotDone_RowStyle
                Catch ex As Exception
                    ' An exception records only its message, because the cleaned values are not
                    ' kept for this row.
                    dt.Rows.Add(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, ex.Message)
                    Dim Failed_RowStyle As New Janus.Windows.GridEX.GridEXFormatStyle
                    Failed_RowStyle.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = Failed_RowStyle

                Finally
                    ' Closing here keeps the row's connection from staying open, whichever path
                    ' the row took.
                    If Cnn.State = ConnectionState.Open Then Cnn.Close()
                End Try
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True
        End Try
        ' The rejection table is bound even if the loop ended with an exception, so GridEX1 shows
        ' the rows gathered up to that point.
        Me.GridEX1.DataSource = dt
    End Function

    Private Sub FormLoadEvents()
        ' The size at load becomes the minimum, so the form cannot shrink below its starting
        ' layout.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        Try
            ' A styling failure is ignored so the form still opens.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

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
