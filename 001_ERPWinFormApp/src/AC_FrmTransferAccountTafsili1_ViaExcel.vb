' Imports account rows from a spreadsheet grid into the accounting tree, one row at a time. For
' each grid row it reads a parent code, an account code, a name and an optional description,
' normalizes them, validates them, resolves the parent by its full code and checks that the code
' and name are unique under that parent. Accepted rows are inserted in their own transaction. Each
' row is colored by its outcome, and rejected rows are collected with a reason into a table shown
' in GridEX1.
Imports System.Data.SqlClient

Public Class AC_FrmTransferAccountTafsili1_ViaExcel
    Public CalledForm_ As Form = Nothing

#Region "Buttons_Click"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData()
    End Sub

#End Region

#Region "Form_Events"

    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Escape closes the form through btnExit's click handler, so it follows the same path as the
    ''' button; F2 and F3 have no action.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape   'Handled in ButtonClick
                btnExit.PerformClick()
            Case Keys.F2
            Case Keys.F3
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter becomes Tab, moving focus to the next control; the key press is suppressed so Enter
    ''' itself is not processed.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Exports whatever GridEX1 shows, which after an import run is the table of rejected rows.
    ''' </summary>
    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            Call WelmeviaLibrary.JanusGridEX.Save_In_XLS(GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

#Region "Methods"

    Private Sub SaveData()
        If Not Validating_() Then Exit Sub
        Call INSERT_()
    End Sub
    Private Function Validating_() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' RT gets one row per rejected grid row, with the reason in ErrDesc, and is bound to GridEX1
    ''' after the loop even if the run stops early.
    ''' </summary>
    Private Function INSERT_() As Boolean
        Dim Result As Boolean = False
        Dim ex As String = ""
        Dim RT As New DataTable
        With RT
            .Columns.Add("RowCode_Parent")
            .Columns.Add("RowCode")
            .Columns.Add("RowName")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With


        Try
            ' Disabling these controls stops a second run or a change to the source grid while
            ' rows are processed; the outer Finally enables them again.
            btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False

            ' One connection object serves the whole loop; it is opened at the start of each row
            ' and closed in that row's Finally.
            Dim Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

            For i As Int32 = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1
                Try
                    If Cn.State = ConnectionState.Closed Then Cn.Open()
                    ' Each row gets its own transaction, so rows committed earlier stay saved when
                    ' a later row fails.
                    Dim tr As SqlTransaction = Cn.BeginTransaction
                    Dim HasErr As Boolean = False

                    ' Moving to row i and pumping messages lets the user watch the import progress
                    ' during a long loop.
                    UcReadExcel1.CurrentGridEX.MoveTo(i)
                    System.Windows.Forms.Application.DoEvents()

                    Dim AC As New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, Cn)
                    ' Cells are read by display position, not by column name, so the sheet must be
                    ' ordered parent code, account code, name, then optional description.
                    Dim RowCode_Parent As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")
                    Dim RowCode As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")
                    Dim RowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                    Dim RowDesc As String = ""
                    ' With only three columns the description stays empty; for example, a sheet
                    ' with just code columns and a name still imports.
                    If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 4 Then
                        RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(i).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    End If

                    ' Normalizing before the empty checks means a cell holding only spaces counts
                    ' as missing.
                    RowCode_Parent = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowCode_Parent).Trim
                    RowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowCode).Trim
                    RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowName).Trim
                    RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowDesc).Trim
                    RowCode_Parent = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_Parent).Trim
                    RowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode)
                    RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName)
                    RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowDesc)

                    ' Each failed check sets ex and jumps to EndForLoop. The checks run in this
                    ' order: parent code, account code and name present, then the code is numeric,
                    ' positive and at most 10 characters.
                    If RowCode_Parent = "" Then
                        ex = "کد حساب معین وارد نشده است"
                        GoTo EndForLoop
                    End If

                    If RowCode = "" Then
                        ex = "کد حساب وارد نشده است"
                        GoTo EndForLoop
                    End If

                    If RowName = "" Then
                        ex = "نام حساب وارد نشده است"
                        GoTo EndForLoop
                    End If

                    If Not IsNumeric(RowCode) Then
                        ex = "کد حساب صحیح نمی باشد"
                        GoTo EndForLoop
                    End If

                    ' By this point RowCode is numeric, so the string converts to a number here;
                    ' "0" and "-5" pass IsNumeric but are rejected.
                    If RowCode <= 0 Then
                        ex = "کد حساب صحیح نمی باشد"
                        GoTo EndForLoop
                    End If

                    ' Length is counted on the text, so leading zeros count: "12345678901" (11
                    ' characters) is rejected, while "0000000001" is accepted.
                    If RowCode.Length > 10 Then
                        ex = "طول کد حساب صحیح نمی باشد"
                        GoTo EndForLoop
                    End If
                    Dim ParentID As Int64 = -1
                    ' The parent is looked up by its exact full code among active nodes, and the
                    ' first match's RowID is used. With no match, the row is rejected.
                    Dim dt As DataTable = AC.Select_All_LastNode_ExactlySame_FullRowCode(ERP_Common.Enums.IsActive.Active, RowCode_Parent, False)
                    If dt.Rows.Count > 0 Then
                        ParentID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0).Item("RowID"), -1)
                    Else
                        ex = "کد حساب معین در سیستم یافت نشد"
                        GoTo EndForLoop
                    End If

                    'Check Unique
                    If Not AC.IsUnique_RowCode(RowCode, -1, ParentID) Then
                        ' Code and name are both checked against ParentID, so the same code may
                        ' exist under a different parent.
                        ex = "کد حساب تکراری می باشد"
                        GoTo EndForLoop
                    End If
                    If Not AC.IsUnique_RowName(RowName, -1, ParentID) Then
                        ex = "نام حساب تکراری می باشد"
                        GoTo EndForLoop
                    End If


                    ' A fresh GUID string is stored with the new account as its MonitoringCode.
                    Dim NewID As Guid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier
                    Dim MonitoringCode As String = NewID.ToString
                    Dim ReturnValue As Boolean = AC.Insert_(-1, ParentID, RowCode, RowName, RowDesc, MonitoringCode)

                    If Not ReturnValue Then
                        ex = "بروز مشکل در ثبت حساب"
                        GoTo EndForLoop
                    End If

                    ' The commit happens only after Insert_ reports success; the code then jumps
                    ' to the label that colors the row.
                    tr.Commit()
                    If HasErr Then GoTo InsertedWithError
                    GoTo InsertedCorrectly
' The logged values are the normalized ones, not the raw cell text.
EndForLoop:
                    RT.Rows.Add(RowCode_Parent, RowCode, RowName, RowDesc, ex)

                    Dim CallStyle As Janus.Windows.GridEX.GridEXFormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle
                    With CallStyle
                        .BackColor = UcReadExcel1.NotInserted_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = CallStyle

                    ' Continue For skips the success labels below, and the Finally still runs to
                    ' close the connection.
                    Continue For
InsertedWithError:
                    Dim CallStyle1 As Janus.Windows.GridEX.GridEXFormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle
                    With CallStyle1
                        .BackColor = UcReadExcel1.InsertedWithError_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = CallStyle1
                    Continue For
InsertedCorrectly:
                    Dim CallStyle2 As Janus.Windows.GridEX.GridEXFormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle
                    With CallStyle2
                        .BackColor = UcReadExcel1.InsertdCorrectly_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = CallStyle2
                Catch exp As Exception
                    RT.Rows.Add("", "", "", "", exp.Message)
                    UcReadExcel1.CurrentGridEX.GetRow(i).RowStyle = New Janus.Windows.GridEX.GridEXFormatStyle With {.BackColor = UcReadExcel1.NotInserted_Color}
                Finally
                    ' Closing here for every row means the next iteration's Closed check reopens
                    ' the connection.
                    If Cn.State = ConnectionState.Open Then Cn.Close()
                End Try
            Next
        Catch ex_ As Exception
            ' This outer handler catches failures outside the per-row Try, such as building the
            ' connection.
            MessageBox.Show(ex_.Message)
        Finally
            btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True
        End Try
        ' GridEX1 ends up empty when every row was inserted.
        GridEX1.DataSource = RT
        Return Result
    End Function

    Private Sub FormLoadEvents()
        ' The form's design-time size becomes its minimum, so it cannot be shrunk below its
        ' layout.
        Me.MinimumSize = Me.Size
        SetUserAccess()
        Call LoadSettings()
    End Sub
    Private Sub LoadSettings()
        Try
            ' Styling errors are ignored so the form still opens.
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
