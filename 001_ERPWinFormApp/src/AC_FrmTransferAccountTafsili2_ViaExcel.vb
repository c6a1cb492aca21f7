' Imports accounts from the rows of a spreadsheet grid into the account tree, one row at a time.
' The save button runs SaveData, which calls Validating_ and then INSERT_. INSERT_ reads the row
' cells by column position and normalizes their text. It then checks the values, finds the parent
' node by its full code and inserts the new node under it inside that row's own transaction. Each
' source row is colored by its outcome. Rejected rows and their reasons are gathered into a table
' bound to GridEX1, which btnSaveExcel can export to a spreadsheet file.
Imports ERP_Common
Imports MelriRia
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.JanusGridEX
Imports System.Data.SqlClient


Public Class AC_FrmTransferAccountTafsili2_ViaExcel


    Public CalledForm_ As System.Windows.Forms.Form = Nothing


#Region " Close Sub"

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click

        Close()

    End Sub

#End Region


#Region " Save Sub"

    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndClose.Click

        SaveData()

    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveSettings()

    End Sub


#End Region


#Region " ShortCutKeys"

    ''' <summary>
    ''' Escape goes through btnExit.PerformClick, so closing by key takes the same path as clicking
    ''' the button, including the FormClosing handler.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                btnExit.PerformClick()

            Case Keys.F2

            Case Keys.F3

        End Select

    End Sub

#End Region


#Region " Form Load"

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

#End Region


#Region " Text Box Handlers"

    ''' <summary>
    ''' Enter is marked handled and its key press suppressed so the focused control does not act on
    ''' it; a Tab keystroke is sent instead, which moves focus to the next control in tab order.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)


        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select

    End Sub

#End Region


#Region " Excel"

    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click

        Try

            ' Export errors are shown to the user in a message.
            JanusGridEX.Save_In_XLS(GridEX1)

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

#End Region


    ''' <summary>
    ''' The import runs only when Validating_ returns True.
    ''' </summary>
    Private Sub SaveData()

        If Validating_() = False Then Exit Sub

        INSERT_()

    End Sub

    Private Function Validating_() As Boolean


        Return True

    End Function

    Private Function INSERT_() As Boolean

        Dim Result As Boolean = False

        Dim strMsg As String = ""

        ' Collects one row for each rejected source row. The columns follow the order of the
        ' values added at NextRecord: parent code, code, name, description and the reason text.
        Dim DT As New DataTable
        With DT
            .Columns.Add("RowCode_Parent")
            .Columns.Add("RowCode")
            .Columns.Add("RowName")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With

        Try

            ' Both controls stay disabled while the loop runs, because DoEvents inside the loop
            ' lets the form handle clicks and could otherwise start a second import or change the
            ' source grid mid-run.
            btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False

            ' A single connection object is reused. It is opened at the start of each row and
            ' closed in that row's Finally, so every row gets a fresh transaction on a newly
            ' opened connection.
            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

            For iRow As Integer = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1

                ' If anything in a row throws, that row is colored as not inserted and added to the
                ' error list with the exception message; the loop goes on with the next row.
                Try

                    If cn.State = ConnectionState.Closed Then cn.Open()

                    Dim Tr As SqlTransaction
                    Tr = cn.BeginTransaction

                    Dim Need_Commit As Boolean = False


                    ' Moving to the row and pumping events lets the grid show which row is being
                    ' processed while the loop runs on the UI thread.
                    UcReadExcel1.CurrentGridEX.MoveTo(iRow)
                    My.Application.DoEvents()


                    With New ERP_DatabaseLayer.Accounting.AC_AccountTree(Tr, cn)

                        ' Cells are read by column position, not by header name. The first three
                        ' columns are the parent code, the account code and the account name,
                        ' whatever the spreadsheet calls them.
                        Dim level1 As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(iRow).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                        Dim level2 As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(iRow).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                        Dim level3 As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(iRow).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                        Dim Desc As String = ""
                        ' The description is read only when the sheet has at least four columns;
                        ' with three it stays empty.
                        If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 4 Then Desc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(iRow).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")

                        ' Normalizing before the checks means a cell holding only spaces ends up
                        ' as "" after Trim and is caught by the empty tests below.
                        level1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(level1).Trim
                        level2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(level2).Trim
                        level3 = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(level3).Trim
                        Desc = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Desc).Trim


                        level1 = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(level1).Trim
                        level2 = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(level2)
                        level3 = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(level3)
                        Desc = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Desc)


                        ' The checks run in order and the first one that fails sets strMsg and
                        ' jumps to NextRecord, so each rejected row carries exactly one reason.
                        If level1 = "" Then
                            strMsg = "کد حساب تفصیلی سطح 1 وارد نشده است"
                            GoTo NextRecord
                        End If

                        If level2 = "" Then
                            strMsg = "کد حساب وارد نشده است"
                            GoTo NextRecord
                        End If

                        If level3 = "" Then
                            strMsg = "نام حساب وارد نشده است"
                            GoTo NextRecord
                        End If

                        ' This test must stay before CDbl below. CDbl would throw on text such as
                        ' "A12", and the row would then be listed without its values.
                        If IsNumeric(level2) = False Then
                            strMsg = "کد حساب صحیح نمی باشد"
                            GoTo NextRecord
                        End If

                        ' For example, "0012" passes as 12, while "-5" gives -5 and "0" gives 0,
                        ' and both are rejected here.
                        If CDbl(level2) <= 0 Then
                            strMsg = "کد حساب صحیح نمی باشد"
                            GoTo NextRecord
                        End If

                        ' The length is measured on the text, not the number. "12345678901" has 11
                        ' characters and is rejected, and so is a zero-padded code such as
                        ' "0000000000012" even though its value is 12.
                        If level2.Length > 10 Then
                            strMsg = "طول کد حساب صحیح نمی باشد"
                            GoTo NextRecord
                        End If

                        Dim RowID_Parent As Int64 = -1
                        ' The parent must match an existing node's full code exactly; enabled and
                        ' disabled nodes are both searched. When several rows match, the first
                        ' one's RowID is used.
                        Dim DT_Parent As DataTable = .Select_All_LastNode_ExactlySame_FullRowCode(ERP_Common.Enums.IsActive.EnabledAndDisabled, level1, False)
                        If DT_Parent.Rows.Count > 0 Then
                            RowID_Parent = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_Parent.Rows(0)("RowID"), -1))

                        Else

                            strMsg = "کد حساب تفصیلی سطح 1 در سیستم یافت نشد"

                            GoTo NextRecord

                        End If


                        ' Code and name uniqueness are both checked within the found parent only,
                        ' so the same code may exist under a different parent.
                        If .IsUnique_RowCode(level2, -1, RowID_Parent) = False Then
                            strMsg = "کد حساب تکراری می باشد"
                            GoTo NextRecord
                        End If


                        If .IsUnique_RowName(level3, -1, RowID_Parent) = False Then
                            strMsg = "نام حساب تکراری می باشد"
                            GoTo NextRecord
                        End If

                        ' A new unique identifier is generated for each inserted row and passed to
                        ' Insert_ as a string.
                        Dim RowID As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier
                        Dim RowID_Str As String = RowID.ToString

                        If .Insert_(-1, RowID_Parent, level2, level3, Desc, RowID_Str) = False Then

                            strMsg = "بروز مشکل در ثبت حساب"
                            GoTo NextRecord

                        End If

                        ' Commit is reached only after every check and the insert have succeeded.
                        ' Rows that jump to NextRecord skip it, and closing the connection in
                        ' Finally rolls back their uncommitted transaction.
                        Tr.Commit()

                        If Need_Commit = False Then

                            Dim Rw_Correct As New Janus.Windows.GridEX.GridEXFormatStyle
                            With Rw_Correct
                                .BackColor = UcReadExcel1.InsertdCorrectly_Color
                            End With
                            UcReadExcel1.CurrentGridEX.GetRow(iRow).RowStyle = Rw_Correct

                        Else

                            Dim Rw_Error As New Janus.Windows.GridEX.GridEXFormatStyle
                            With Rw_Error
                                .BackColor = UcReadExcel1.InsertedWithError_Color
                            End With
                            UcReadExcel1.CurrentGridEX.GetRow(iRow).RowStyle = Rw_Error

                        End If

                        ' Skips the NextRecord block for a successful row; the Finally below still
                        ' runs and closes the connection.
                        Continue For


NextRecord:


                        ' The values recorded are the normalized ones, so the error list shows the
                        ' text as it was checked rather than as typed in the sheet.
                        DT.Rows.Add(level1, level2, level3, Desc, strMsg)


                        Dim Rw As New Janus.Windows.GridEX.GridEXFormatStyle
                        With Rw

                            .BackColor = UcReadExcel1.NotInserted_Color

                        End With
                        UcReadExcel1.CurrentGridEX.GetRow(iRow).RowStyle = Rw

                    End With


                Catch ex As Exception

                    DT.Rows.Add("", "", "", "", ex.Message)
                    Dim Rw_Failed As New Janus.Windows.GridEX.GridEXFormatStyle
                    Rw_Failed.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(iRow).RowStyle = Rw_Failed

                Finally

                    ' Runs for every row, whether it was inserted, rejected or threw, so the next
                    ' row always starts from a closed connection.
                    If cn.State = ConnectionState.Open Then cn.Close()

                End Try

            Next iRow

        Catch ex As Exception

            ' Only failures outside the per-row Try reach this handler, such as one raised while
            ' reading the row count; the Finally below then re-enables the controls.
            MessageBox.Show(ex.Message)

        Finally
            btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True

        End Try

        ' Bound only after the loop, so it lists the rows rejected by the checks or by an error,
        ' each with its reason in ErrDesc.
        GridEX1.DataSource = DT

        Return Result

    End Function


#Region " FormLoadEvents and SaveLoad Sub"

    Private Sub FormLoadEvents()

        ' The size at load becomes the minimum size, so the user can enlarge the form but never
        ' shrink it below its opening size.
        Me.MinimumSize = Me.Size
        SetUserAccess()

        LoadSettings()

    End Sub

    Private Sub LoadSettings()
        Try

            ' Styling errors are ignored so that a failure here does not stop the form from
            ' loading.
            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SaveSettings()

        Try

        Catch ex As Exception

        End Try

    End Sub


#End Region


#Region " Access Control"

    Private Sub SetUserAccess()

    End Sub

#End Region

End Class
