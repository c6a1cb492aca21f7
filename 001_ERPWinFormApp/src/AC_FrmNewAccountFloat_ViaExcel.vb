' Imports float accounts from rows loaded into UcReadExcel1's grid, and reports every row that
' could not be saved in GridEX1. SaveData runs Validating_ and then INSERT_. It then refreshes the
' form that opened this one. INSERT_ handles each row in its own transaction: it cleans the cells,
' checks them, finds or creates the float-account group by name, and inserts the account. Failures
' become rows of an error table, which can be exported to an Excel file with btnSaveExcel.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation, WelmeviaLibrary.TSDateTime
Imports WelmeviaLibrary.JanusGridEX
Public Class AC_FrmNewAccountFloat_ViaExcel
    ''' <summary>
    ''' Set by the opening form. After a save it is refreshed only when it is an
    ''' AC_FrmSelectAccountFloat that is still visible; Nothing skips the refresh.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData()
    End Sub
    ''' <summary>
    ''' Runs on every close, including the Escape route through btnExit.
    ''' </summary>
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape goes through PerformClick so closing follows the same path as the button; the F2 and
    ''' F3 cases do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                btnExit.PerformClick()
            Case System.Windows.Forms.Keys.F2
            Case System.Windows.Forms.Keys.F3
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter is turned into a Tab so focus moves to the next control; Handled and SuppressKeyPress
    ''' keep the Enter key from reaching the box itself.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                System.Windows.Forms.SendKeys.Send("{TAB}")
        End Select
    End Sub

    ''' <summary>
    ''' After a save, GridEX1 holds the rejected rows, so this exports the error list; any failure
    ''' is only shown as a message.
    ''' </summary>
    Private Sub btnSaveExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            JanusGridEX.Save_In_XLS(Me.GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


#Region "دیتا"
    Private Sub SaveData()
        ' The order matters: the caller's grid is refreshed only after the inserts, so it shows
        ' the rows just committed.
        If Validating_() = False Then Exit Sub
        INSERT_()
        If Not IsNothing(Me.CalledForm_) Then
            If TypeOf Me.CalledForm_ Is AC_FrmSelectAccountFloat Then
                Dim CalledForm As AC_FrmSelectAccountFloat = CalledForm_
                If CalledForm.Visible Then
                    CalledForm.Fill_Grid()
                End If
            End If
        End If
    End Sub

    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rows are independent: a bad row is recorded and skipped while later rows still import. The
    ''' error table replaces GridEX1's data source at the end.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False, ErrorString_ As String = ""
        ' Column order matches every Rows.Add call below; exception rows leave the first four
        ' columns empty and put the message in ErrDesc.
        Dim DtError As New DataTable
        With DtError
            .Columns.Add("RowCode")
            .Columns.Add("RowName")
            .Columns.Add("AC_AccountFloatGroup_ID_N")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With

        Dim SQLConn_SQLServer As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Try
            ' The controls are disabled because DoEvents inside the loop lets the UI handle clicks
            ' while the import runs.
            Me.btnSaveAndClose.Enabled = False
            Me.UcReadExcel1.Enabled = False
            For i As Integer = 0 To Me.UcReadExcel1.CurrentGridEX.RowCount - 1
                Try
                    ' MoveTo plus DoEvents scrolls the source grid to the row being processed,
                    ' giving visible progress.
                    Me.UcReadExcel1.CurrentGridEX.MoveTo(i)
                    My.Application.DoEvents()
                    If SQLConn_SQLServer.State = ConnectionState.Closed Then SQLConn_SQLServer.Open()
                    ' A transaction per row means a rollback undoes only that row's group and
                    ' account inserts, never earlier committed rows.
                    Dim SqlTran As SqlClient.SqlTransaction = SQLConn_SQLServer.BeginTransaction
                    Dim ObjAC_AccountFloatGroup As New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(SqlTran, SQLConn_SQLServer)
                    Dim ObjAC_AccountFloat As New ERP_DatabaseLayer.Accounting.AC_AccountFloat(SqlTran, SQLConn_SQLServer)
                    ' Cells are read by column position: 0 code, 1 name, 2 group name; position 3
                    ' (description) is read only when the sheet has at least four columns.
                    Dim AP02_Code As String = GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(i).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    Dim AP02_Name As String = GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(i).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                    Dim AC_AccountFloatGroup_Name As String = GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(i).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                    Dim Desc As String = ""
                    If Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 4 Then
                        Desc = GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(i).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    End If

                    ' Cleaning runs before the checks, so a cell holding only spaces ends up as ""
                    ' and fails the empty checks below.
                    AP02_Code = GetRemoveExtraBlank(AP02_Code).Trim
                    AP02_Name = GetRemoveExtraBlank(AP02_Name).Trim
                    Desc = GetRemoveExtraBlank(Desc).Trim
                    AC_AccountFloatGroup_Name = GetRemoveExtraBlank(AC_AccountFloatGroup_Name).Trim

                    AP02_Code = WelmeviaLibrary.WelmeviaValidation.GetFarsi(AP02_Code)
                    AP02_Name = WelmeviaLibrary.WelmeviaValidation.GetFarsi(AP02_Name)
                    Desc = WelmeviaLibrary.WelmeviaValidation.GetFarsi(Desc)
                    AC_AccountFloatGroup_Name = WelmeviaLibrary.WelmeviaValidation.GetFarsi(AC_AccountFloatGroup_Name)

                    ' Only the first failing check is recorded, in this order: empty group name,
                    ' empty code, empty name, non-numeric code, code longer than 10 characters,
                    ' duplicate code, duplicate name. For example, "12345678901" passes IsNumeric
                    ' but, at 11 characters, gets the length error.
                    If AC_AccountFloatGroup_Name = "" Then
                        ErrorString_ = "گروه حساب شناور ندارد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf AP02_Code = "" Then
                        ErrorString_ = "کد حساب شناور ندارد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf AP02_Name = "" Then
                        ErrorString_ = "نام حساب شناور ندارد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf Not IsNumeric(AP02_Code) Then
                        ErrorString_ = "کد حساب شناور صحیح نمی باشد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf AP02_Code.Length > 10 Then
                        ErrorString_ = "طول کد حساب شناور بیش از ده کاراکتر می باشد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf Not ObjAC_AccountFloat.IsUnique_RowCode(AP02_Code, -1) Then
                        ErrorString_ = "کد حساب شناور تکراری می باشد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    ElseIf Not ObjAC_AccountFloat.IsUnique_RowName(AP02_Name, -1) Then
                        ErrorString_ = "نام حساب شناور تکراری می باشد"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    End If

                    ' The group is looked up by name. If none exists, a group is inserted with a
                    ' new row code and a fresh GUID, and its RowID is read back through that GUID.
                    Dim AC_AccountFloatGroup_ID As Long = -1
                    Dim Dt_AccountFloatGroup As DataTable = ObjAC_AccountFloatGroup.Select_By_RowName(AC_AccountFloatGroup_Name, "")
                    If Dt_AccountFloatGroup.Rows.Count = 0 Then
                        Dim strGUID As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                        If ObjAC_AccountFloatGroup.Insert_(ObjAC_AccountFloatGroup.Get_New_RowCode, AC_AccountFloatGroup_Name, "", strGUID) = False Then
                            ErrorString_ = "بروز مشکل در ثبت گروه حساب شناور"
                            DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                            SqlTran.Rollback()
                            Continue For
                        Else
                            ' The new group belongs to this row's transaction, so if the account
                            ' insert fails, the rollback removes the group as well.
                            AC_AccountFloatGroup_ID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountFloatGroup", strGUID))
                        End If
                    Else
                        ' The first matching group is used; a RowID that is null or not numeric
                        ' falls back to -1.
                        AC_AccountFloatGroup_ID = Convert.ToInt64(GetNumericValue(Dt_AccountFloatGroup.Rows(0)("RowID"), -1D))
                    End If

                    If ObjAC_AccountFloat.Insert_(AC_AccountFloatGroup_ID, AP02_Code, AP02_Name, Desc) = False Then
                        ErrorString_ = "بروز مشکل در ثبت حساب شناور"
                        DtError.Rows.Add(AP02_Code, AP02_Name, AC_AccountFloatGroup_Name, Desc, ErrorString_)
                        SqlTran.Rollback()
                        Continue For
                    Else
                        ' Commit happens only after both the group step and the account insert
                        ' have succeeded.
                        SqlTran.Commit()
                    End If

                Catch ex As Exception
                    ' The grid index is zero-based, so a failure on the first row is reported as
                    ' "1 - message".
                    DtError.Rows.Add("", "", "", "", (i + 1).ToString & " - " & ex.Message)
                Finally
                    ' The connection is closed after every row, and the next iteration reopens it
                    ' before starting its transaction.
                    If SQLConn_SQLServer.State = ConnectionState.Open Then SQLConn_SQLServer.Close()
                End Try
            Next
        Catch ex As Exception
        Finally
            ' The controls are re-enabled whether or not the loop threw.
            Me.btnSaveAndClose.Enabled = True
            Me.UcReadExcel1.Enabled = True
        End Try
        ' When every row succeeds, an empty table is bound and GridEX1 shows no rows.
        Me.GridEX1.DataSource = DtError
        Return Result
    End Function
#End Region

#Region "وضعیت فرم"
    ''' <summary>
    ''' عملیاتی که در لود فرم می بایست انجام گیرند
    ''' </summary>
    Private Sub FormLoadEvents()

        'تنظیمات سایز فرم
        MinimumSize = Me.Size
        'تعیین مجوز دسترسی کاربر به اجزای فرم
        SetUserAccess()
        'بارگذاری تنظیمات
        LoadSettings()
    End Sub

    ''' <summary>
    ''' بارگذاری تنظیمات
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ' Styling errors are ignored, so a failure here does not stop the form from loading.
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' ذخیره تنظیمات فرم
    ''' </summary>
    Private Sub SaveSettings()
        Try
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' تنظیم دسترسیهای کاربر به اجزای فرم
    ''' </summary>
    Private Sub SetUserAccess()
    End Sub
#End Region

End Class
