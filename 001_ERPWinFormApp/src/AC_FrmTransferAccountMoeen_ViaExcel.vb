' Imports sub-accounts from rows in a spreadsheet grid into the account tree, placing each one
' under an existing parent account. Saving first runs Validating_, then INSERT_ checks and inserts
' the grid rows one at a time, each in its own transaction. Each source row is coloured by its
' outcome, and the rows that failed are collected into a table shown in GridEX1. That table can be
' exported, and a calling account-selection form, if one is given and visible, is refreshed
' afterwards.
Imports WelmeviaLibrary.WelmeviaValidation
Public Class AC_FrmTransferAccountMoeen_ViaExcel


    ''' <summary>
    ''' The opening form sets this field. When it holds an AC_FrmSelectAccountTreeKol, SaveData
    ''' refreshes that form's grid after the import; when it is Nothing, no form is refreshed.
    ''' </summary>
    Public CalledForm_ As Form = Nothing

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through btnExit, so closing takes the same path as the button and
                ' still raises FormClosing and SaveSettings. F2 and F3 are caught but do nothing.
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                ' Enter is suppressed and sent on as Tab, so pressing it moves focus to the next
                ' control.
                SendKeys.Send("{TAB}")
        End Select
    End Sub


    Private Sub btnSaveExcel_Click(sender As Object, e As EventArgs) Handles btnSaveExcel.Click
        Try
            ' GridEX1 holds the table that INSERT_ binds, which lists the rejected rows, so that
            ' is what gets exported.
            WelmeviaLibrary.JanusGridEX.Save_In_XLS(GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return
        End Try
    End Sub

    Private Sub SaveData()
        If Not Validating_() Then
            Exit Sub
        End If
        ' The insert runs only when Validating_ passes, and its Boolean result is not used here.
        INSERT_()

        If Not IsNothing(CalledForm_) Then
            If TypeOf CalledForm_ Is AC_FrmSelectAccountTreeKol Then
                Dim x = CType(CalledForm_, AC_FrmSelectAccountTreeKol)
                ' A selection form that is hidden is not refreshed.
                If x.Visible Then
                    x.Fill_Grid()
                End If
            End If
        End If

        Return
    End Sub

    Private Function Validating_() As Boolean


        Return True

    End Function

    Private Function INSERT_() As Boolean
        Dim flag As Boolean = False
        Dim Err_msg As String = ""

        ' Each row that is rejected or throws adds one record here, with its cleaned values and a
        ' message. Committed rows jump past Rows.Add, so the table ends up listing only the
        ' failures.
        Dim dt As New DataTable
        With dt
            .Columns.Add("RowCode_Parent")
            .Columns.Add("RowCode")
            .Columns.Add("RowName")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With
        Try
            ' The buttons stay disabled while the loop runs, because DoEvents inside it lets
            ' clicks be processed.
            btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False
            Dim cn As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

            For i = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1
                Try
                    ' The Finally below closes the connection after every row, so it is reopened
                    ' here and each row gets a fresh transaction.
                    If cn.State = ConnectionState.Closed Then cn.Open()
                    Dim tr As SqlClient.SqlTransaction = cn.BeginTransaction
                    Dim red As Boolean = False
                    UcReadExcel1.CurrentGridEX.MoveTo(i)
                    ' MoveTo highlights the row being processed, and DoEvents lets the grid
                    ' repaint during a long import.
                    My.Application.DoEvents()
                    Dim obj As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn)

                    ' Cells are read by column position: 0 is the parent code, 1 the code, 2 the
                    ' name, and 3 an optional description that is read only when the grid has at
                    ' least four columns.
                    Dim R_code_kol = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    Dim R_code = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                    Dim R_name = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                    Dim R_desc As String = ""
                    If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 4 Then
                        R_desc = GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    End If

                    ' Values are cleaned before the checks below, so stray spaces do not cause a
                    ' row to be rejected.
                    R_code_kol = GetRemoveExtraBlank(R_code_kol).Trim
                    R_code = GetRemoveExtraBlank(R_code).Trim
                    R_name = GetRemoveExtraBlank(R_name).Trim
                    R_desc = GetRemoveExtraBlank(R_desc).Trim

                    R_code_kol = GetFarsi(R_code_kol).Trim
                    R_code = GetFarsi(R_code)
                    R_name = GetFarsi(R_name)
                    R_desc = GetFarsi(R_desc)


                    ' Checks run in order and the first failure sets the message, with the parent
                    ' code fully checked before the code and name. For example, "0012" passes
                    ' IsNumeric, compares as 12 > 0, and counts as 4 characters against the
                    ' 10-character limit. "0" fails the positive check, and "12345678901" fails
                    ' the length check.
                    If R_code_kol = "" Then
                        Err_msg = "کد حساب کل وارد نشده است"
                    ElseIf Not IsNumeric(R_code_kol) Then
                        Err_msg = "کد حساب کل صحیح نمی باشد"
                    ElseIf R_code_kol <= 0 Then
                        Err_msg = "کد حساب کل صحیح نمی باشد"
                    ElseIf R_code_kol.Length > 10 Then
                        Err_msg = "طول کد حساب کل صحیح نمی باشد"
                    ElseIf R_code = "" Then
                        Err_msg = "کد حساب وارد نشده است"
                    ElseIf R_name = "" Then
                        Err_msg = "نام حساب وارد نشده است"
                    ElseIf Not IsNumeric(R_code) Then
                        Err_msg = "کد حساب صحیح نمی باشد"
                    ElseIf R_code <= 0 Then
                        Err_msg = "کد حساب صحیح نمی باشد"
                    ElseIf R_code.Length > 10 Then
                        Err_msg = "طول کد حساب صحیح نمی باشد"
                    Else
                        Dim R_Parentid As Int64 = -1

                        ' The parent is looked up among active Kol-level accounts by its code. The
                        ' first match's RowID becomes the parent id, or -1 if that value is empty,
                        ' and no match jumps to Err.
                        Dim dtp As DataTable = obj.Select_By_RowCode_And_AccountLevel(ERP_Common.Enums.IsActive.Active, R_code_kol, ERP_Common.Enums.AC_AccountLevel.Kol)
                        If dtp.Rows.Count > 0 Then
                            R_Parentid = CLng(GetNumericValue(dtp.Rows(0)("RowID"), -1))
                        Else
                            Err_msg = "کد حساب کل در سیستم یافت نشد"
                            GoTo Err
                        End If


                        ' The code is checked for uniqueness and then the name, both under the
                        ' found parent.
                        If Not obj.IsUnique_RowCode(R_code, -1, R_Parentid) Then
                            Err_msg = "کد حساب تکراری می باشد"

                        ElseIf Not obj.IsUnique_RowName(R_name, -1, R_Parentid) Then
                            Err_msg = "نام حساب تکراری می باشد"

                        Else
                            ' A new GUID string is stored as the account's Code, separate from the
                            ' RowCode the user entered.
                            Dim guid As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier
                            Dim Code As String = guid.ToString
                            If Not obj.Insert_(-1, R_Parentid, R_code, R_name, R_desc, Code) Then
                                Err_msg = "بروز مشکل در ثبت حساب"

                            Else
                                ' The commit happens only after Insert_ reports success.
                                tr.Commit()

                                If red Then
                                    GoTo Warning_
                                Else
                                    GoTo Correct
                                End If
                            End If
                        End If
' A missing parent lands here, so it falls through to the failure recording below.
Err:
                    End If

                    ' Rejected rows are recorded and coloured with NotInserted_Color.
                    dt.Rows.Add(R_code_kol, R_code, R_name, R_desc, Err_msg)

                    Dim d_style As New Janus.Windows.GridEX.GridEXFormatStyle
                    d_style.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = d_style
                    Continue For
Warning_:
                    Dim y_style As New Janus.Windows.GridEX.GridEXFormatStyle
                    y_style.BackColor = UcReadExcel1.InsertedWithError_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = y_style
                    Continue For

Correct:
                    ' Committed rows get InsertdCorrectly_Color and skip the record added to dt.
                    Dim g_style As New Janus.Windows.GridEX.GridEXFormatStyle
                    g_style.BackColor = UcReadExcel1.InsertdCorrectly_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = g_style
                    Continue For

                Catch ex As Exception
                    ' A row that throws is listed with the error and coloured as not inserted.
                    dt.Rows.Add("", "", "", "", ex.Message)
                    Dim e_style As New Janus.Windows.GridEX.GridEXFormatStyle
                    e_style.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = e_style
                    Continue For
                Finally
                    ' This runs whether the row committed, was rejected or threw.
                    If cn.State = ConnectionState.Open Then cn.Close()
                End Try


            Next


        Catch ex As Exception
            ' Errors outside the per-row handling end the loop and are shown here. The Finally
            ' re-enables the controls either way.
            MessageBox.Show(ex.Message)
        Finally
            btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True
        End Try

        ' The table is bound after the loop, including when the loop stopped early.
        GridEX1.DataSource = dt

        Return flag
    End Function

    ''' <summary>
    ''' MinimumSize is set to the form's starting size, so the form cannot be shrunk below its
    ''' designed layout.
    ''' </summary>
    Private Sub FormLoadEvents()
        'Set MinimumSize
        Me.MinimumSize = Me.Size


        ' Access is set first, then the grid style is applied.
        SetUserAccess()
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        Try
            ' A failure while styling the grid is ignored, so the form still loads.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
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

End Class
