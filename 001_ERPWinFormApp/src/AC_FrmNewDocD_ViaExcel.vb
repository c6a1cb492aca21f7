''' <summary>
''' Imports the detail rows of an accounting document from a spreadsheet shown in the embedded
''' reader control into the temporary detail table of the header form held in AC_FrmNewDocH_. On
''' save, each reader row is read by column position, normalized and validated, its account and
''' float codes are resolved to database row IDs, and it is passed to the header form's
''' Insert_TempDocD. Each reader row is coloured by its outcome, and rows that are not inserted are
''' collected with a reason into a log table bound to GridEX1, which can be exported. The header
''' form then reloads its grid and moves to its last row, so AC_FrmNewDocH_ must be assigned before
''' saving.
''' </summary>
Public Class AC_FrmNewDocD_ViaExcel
    ''' <summary>
    ''' The header form that owns the temporary detail rows; SaveData and INSERT_ call
    ''' Insert_TempDocD, Fill_Grid and GridEX1 on it.
    ''' </summary>
    Public AC_FrmNewDocH_ As AC_FrmNewDocH


#Region "Form Buttons Handlers"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAndClose.Click
        Me.SaveData()

    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through the Exit button, so it takes the same Close path and raises
                ' FormClosing like a click.
                btnExit.PerformClick()
            Case Keys.F2

            Case Keys.F3

        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub
#End Region

#Region "TextBoxes Handlers"
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            '۱ - اگر کلید اینتر فرد زد تب کلید بشه
            Case Keys.Enter

                ' Marking the key handled and suppressing it stops the Enter from reaching the
                ' control before the Tab is sent to move focus on.
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")

        End Select
    End Sub
#End Region

    Private Sub btnSaveExcel_Click(sender As Object, e As EventArgs) Handles btnSaveExcel.Click
        Try
            ' Exports the log grid, which holds the rows that were not inserted and their reasons;
            ' any failure is shown in a message box instead of propagating.
            WelmeviaLibrary.JanusGridEX.Save_In_XLS(GridEX1)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region "CRUD Methods"

    Private Sub SaveData()
        If Validating_() = False Then
            Exit Sub
        End If
        'Save New or Updating Old Record
        INSERT_()
        ' Reloading the header grid makes the newly inserted temporary rows visible there;
        ' MoveLast runs only when the grid has rows.
        AC_FrmNewDocH_.Fill_Grid()
        If AC_FrmNewDocH_.GridEX1.RowCount > 0 Then
            AC_FrmNewDocH_.GridEX1.MoveLast()
        End If

    End Sub


    ''' <summary>
    ''' Returns True unconditionally, so SaveData always goes on to INSERT_.
    ''' </summary>
    Private Function Validating_() As Boolean

        Return True
    End Function

    ''' <summary>
    ''' Save Detail Record Into Temp Table
    ''' </summary>
    Private Function INSERT_() As Boolean
        ' Holds the reason the current row was rejected; AddLogInfo writes it into the ErrDesc
        ' column.
        Dim MsgStr As String = ""
        Dim R As Boolean = False

        ' Log table with one row per rejected source row; a new table is built on each call, so
        ' the log grid shows only the latest run.
        Dim DT As New DataTable
        With DT
            .Columns.Add("AC_AccountTree_ID_C")
            .Columns.Add("BedTot")
            .Columns.Add("BesTot")
            .Columns.Add("RowDesc")
            .Columns.Add("AC_AccountFloat_ID_C")
            .Columns.Add("ErrDesc")
        End With
        Try
            ' The save button and reader are disabled while rows are processed; the Finally block
            ' re-enables both even when the loop fails.
            Me.btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False

            Dim RowID_AccountTree As Int64
            Dim RowID_AccountFloat As Int64

            For X As Integer = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1
                ' Each row has its own Try, so an exception on one row is logged and the loop
                ' moves on to the next row.
                Try

                    Dim NeedToInsert_NewAccountFloat As Boolean = False

                    ' Selecting the row and pumping messages keeps the visible selection in step
                    ' with progress and the window responsive during a long import.
                    UcReadExcel1.CurrentGridEX.MoveTo(X)
                    My.Application.DoEvents()

                    Dim AT As New ERP_DatabaseLayer.Accounting.AC_AccountTree
                    Dim AF As New ERP_DatabaseLayer.Accounting.AC_AccountFloat

                    ' Columns are read by display position: 0 account code, 1 debit, 2 credit, 3
                    ' description, 4 float code. Text cells are given an empty default and amounts
                    ' a default of -1, and a -1 amount is rejected by the negative-amount checks
                    ' below.
                    Dim Col_AccountTree As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(X).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    Dim Col_BedTot As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.UcReadExcel1.CurrentGridEX.GetRow(X).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, -1)
                    Dim Col_BesTot As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.UcReadExcel1.CurrentGridEX.GetRow(X).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, -1)
                    Dim Col_RowDesc As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(X).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    Dim Col_AccountFloat As String = ""
                    ' The float code column is optional; with only four columns it stays empty and
                    ' no float lookup happens.
                    If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 5 Then
                        Col_AccountFloat = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.UcReadExcel1.CurrentGridEX.GetRow(X).Cells(Me.UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(4)).Value, "")

                    End If

                    Col_AccountTree = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Col_AccountTree).Trim
                    Col_RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Col_RowDesc).Trim
                    Col_AccountFloat = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(Col_AccountFloat).Trim

                    Col_RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(Col_RowDesc)


                    ' Checks run in order and the first failure jumps to AddLogInfo. Example:
                    ' debit 500 with credit 0 passes; 500 with 300 fails because both are set; 0
                    ' with 0 fails because neither is set.
                    If Col_AccountTree = "" Then
                        MsgStr = "کد حساب ندارد"
                        GoTo AddLogInfo

                    End If

                    If Col_BedTot < 0D Then
                        MsgStr = "مبلغ بدهکار منفی می باشد"

                        GoTo AddLogInfo
                    End If
                    If Col_BesTot < 0D Then
                        MsgStr = "مبلغ بستانکار منفی می باشد"

                        GoTo AddLogInfo
                    End If
                    If Col_BesTot = 0D And Col_BedTot = 0D Then
                        MsgStr = "مبلغ بدهکار یا بستانکار مشخص نیست"

                        GoTo AddLogInfo
                    End If
                    If Col_BesTot > 0D And Col_BedTot > 0D Then
                        MsgStr = "فقط یکی از مبالغ بدهکار یا بستانکار را وارد کنید همزمان نمیتوانید هر دو مبلغ را وارد نمائید"

                        GoTo AddLogInfo

                    End If

                    ' Reset for each row because the variable lives outside the loop, so a
                    ' previous row's ID cannot carry over.
                    RowID_AccountTree = -1

                    ' The code must exactly match the full code of a last-node account, active or
                    ' inactive; the first match's RowID is used.
                    Dim DTAC As DataTable = AT.Select_All_LastNode_ExactlySame_FullRowCode(ERP_Common.Enums.IsActive.All, Col_AccountTree, True)
                    If DTAC.Rows.Count = 0 Then
                        MsgStr = "کد حساب در سیستم یافت نشد"

                        GoTo AddLogInfo

                    End If
                    RowID_AccountTree = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DTAC.Rows(0).Item("RowID"), -1)

                    RowID_AccountFloat = -1
                    ' An unknown float code does not block the row: it is inserted with float ID
                    ' -1 and flagged so it is coloured as inserted with error.
                    If Col_AccountFloat.Trim <> "" Then

                        Dim DTAF As DataTable = AF.Select_By_RowCode(Col_AccountFloat, "")
                        If DTAF.Rows.Count > 0 Then
                            RowID_AccountFloat = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DTAF.Rows(0).Item("RowID"), -1)
                        Else
                            NeedToInsert_NewAccountFloat = True
                        End If
                    End If

                    If AC_FrmNewDocH_.Insert_TempDocD(RowID_AccountTree, RowID_AccountFloat, -1, -1, Col_BedTot, Col_BesTot, _
                                                   Col_RowDesc, ERP_Common.Enums.GN_Fix_Systems.Accounting_System, -1, -1, -1) = False Then
                        MsgStr = "بروز مشکل در ثبت آرتیکل"
                        GoTo AddLogInfo

                    End If

                    ' Only inserted rows reach here; the colour separates rows whose float code
                    ' was not found from rows inserted cleanly.
                    If NeedToInsert_NewAccountFloat = True Then
                        GoTo AddLogError
                    Else
                        GoTo AddLogOKWithoutError
                    End If



' Reached only by GoTo for rejected rows. Each label block ends in Continue For, because otherwise
' execution would fall through into the next label and overwrite the row's colour.
AddLogInfo:
                    DT.Rows.Add(Col_AccountTree, Col_BedTot, Col_BesTot, Col_RowDesc, Col_AccountFloat, MsgStr)

                    Dim GridExStyle_Cell As New Janus.Windows.GridEX.GridEXFormatStyle
                    With GridExStyle_Cell
                        .BackColor = UcReadExcel1.NotInserted_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(X).RowStyle = GridExStyle_Cell

                    Continue For
AddLogError:
                    Dim GridExStyle_Error As New Janus.Windows.GridEX.GridEXFormatStyle
                    With GridExStyle_Error
                        .BackColor = UcReadExcel1.InsertedWithError_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(X).RowStyle = GridExStyle_Error
                    Continue For
AddLogOKWithoutError:
                    Dim GridExStyle_OK As New Janus.Windows.GridEX.GridEXFormatStyle
                    With GridExStyle_OK
                        .BackColor = UcReadExcel1.InsertdCorrectly_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(X).RowStyle = GridExStyle_OK
                    Continue For


                Catch ex As Exception
                    ' Only the exception message is logged here; the value columns are left empty.
                    DT.Rows.Add("", "", "", "", "", ex.Message)
                    Dim GridExStyle_Exception As New Janus.Windows.GridEX.GridEXFormatStyle
                    GridExStyle_Exception.BackColor = UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(X).RowStyle = GridExStyle_Exception

                Finally
                End Try
            Next
        Catch ex As Exception
            ' Catches failures outside the per-row handler, such as reading the reader grid
            ' itself.
            MessageBox.Show(ex.Message)
        Finally
            Me.btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True
        End Try

        GridEX1.DataSource = DT


        Return R

    End Function

#End Region

#Region "Form Loading"

    Private Sub FormLoadEvents()
        ' The designer size becomes the minimum, so the window cannot shrink below its initial
        ' layout.
        Me.MinimumSize = Me.Size
        Me.SetUserAccess()
        LoadSettings()
    End Sub
    Private Sub LoadSettings()
        Try
            ' Styling errors are swallowed so the form still opens.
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


#End Region


End Class
