' Imports rows from a grid filled from an Excel sheet as top-level accounts in the account tree,
' creating each row's account group by name when it does not exist yet. SaveData validates, runs
' INSERT_, then refreshes the calling account-tree form if it is open. INSERT_ handles each grid
' row in its own transaction on one connection that is opened at the start of the row and closed
' in its Finally block. Each source row is coloured by its outcome, and every rejected row is
' collected into a DataTable that is shown in GridEX1, which can then be exported to Excel.
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports System.Windows.Forms
Imports System.Drawing
Imports ERP_WinFormApp.ClsGeneral
Imports ERP_DatabaseLayer.General
Imports System.Data

Public Class AC_FrmTransferAccountKol_ViaExcel

    ''' <summary>
    ''' Nothing in this class assigns this field. When it holds an AC_FrmSelectAccountTreeKol,
    ''' SaveData refreshes that form's grid after an import.
    ''' </summary>
    Public CalledForm_ As System.Windows.Forms.Form = Nothing

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData()
    End Sub

    Private Sub ThisForm_FormClosing(ByVal sender As Object, _
   ByVal e As System.Windows.Forms.FormClosingEventArgs) _
   Handles Me.FormClosing

        SaveSettings()

    End Sub

    ''' <summary>
    ''' Escape goes through btnExit, so it closes the form the same way the button does. F2 and F3
    ''' are caught but do nothing.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                btnExit.PerformClick()
                Return

            Case Keys.F2
                Return

            Case Keys.F3
                Return
        End Select

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        FormLoadEvents()

        Exit Sub

    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only for controls wired to it with AddHandler. It
    ''' swallows Enter and sends Tab, so focus moves to the next control.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")


        End Select


    End Sub

    ''' <summary>
    ''' Exports GridEX1, which is the error grid that INSERT_ fills, not the source grid. Any
    ''' failure is only shown in a message box.
    ''' </summary>
    Private Sub btnSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExcel.Click
        Try
            WelmeviaLibrary.JanusGridEX.Save_In_XLS(Me.GridEX1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

#Region "Save Form"

    ''' <summary>
    ''' The steps run in this order: validate, import, refresh the caller. The refresh runs even
    ''' when some rows were rejected, because the result of INSERT_ is not checked.
    ''' </summary>
    Private Sub SaveData()

        If Validating_() = False Then
            Exit Sub
        End If

        INSERT_()

        If IsNothing(CalledForm_) = False Then
            If TypeOf CalledForm_ Is AC_FrmSelectAccountTreeKol Then
                With CType(CalledForm_, AC_FrmSelectAccountTreeKol)
                    If .Visible = True Then .Fill_Grid()
                End With
            End If
        End If

        Exit Sub

    End Sub



    ''' <summary>
    ''' Always returns True, so SaveData always goes on to INSERT_.
    ''' </summary>
    Private Function Validating_() As Boolean
        Validating_ = True

        Exit Function

    End Function

    Private Function INSERT_() As Boolean

        INSERT_ = False


        Dim ErrDesc As String = ""
        ' Holds one row per rejected input row: the four normalized input values plus the reason.
        Dim dt As New DataTable
        With dt
            .Columns.Add("AC_AccountGroup_RowName")
            .Columns.Add("RowCode")
            .Columns.Add("RowName")
            .Columns.Add("RowDesc")
            .Columns.Add("ErrDesc")
        End With

        Try

            ' Both controls stay disabled during the loop because DoEvents below lets other UI
            ' messages run mid-import. The outer Finally enables them again.
            btnSaveAndClose.Enabled = False
            UcReadExcel1.Enabled = False


            Dim cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

            Dim I As Integer
            Dim trn As SqlTransaction
            ' Each row gets its own transaction, so a failing row does not undo rows already
            ' committed before it.
            For I = 0 To UcReadExcel1.CurrentGridEX.RowCount - 1

                Try
                    If cn.State = ConnectionState.Closed Then cn.Open()
                    trn = cn.BeginTransaction

                    Dim ERow As Boolean = False
                    ' Moving to the row and calling DoEvents lets the user watch progress through
                    ' the sheet.
                    UcReadExcel1.CurrentGridEX.MoveTo(I)
                    My.Application.DoEvents()

                    ' Both data classes share the same connection and transaction, so a new group
                    ' and its account are committed together.
                    Dim Class_AC_AccountTree As New ERP_DatabaseLayer.Accounting.AC_AccountTree(trn, cn)

                    Dim Class_AC_AccountGroup As New ERP_DatabaseLayer.Accounting.AC_AccountGroup(trn, cn)

                    ' Columns are read by display position: 0 is the group name, 1 the code, 2 the
                    ' name and 3 the description. The description is read only when the grid has
                    ' at least four columns; otherwise it stays empty.
                    Dim AC_AccountGroup_RowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(I).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(0)).Value, "")

                    Dim RowCode As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(I).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(1)).Value, "")

                    Dim RowName As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(I).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(2)).Value, "")
                    Dim RowDesc As String = ""

                    If UcReadExcel1.CurrentGridEX.CurrentTable.Columns.Count >= 4 Then
                        RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(UcReadExcel1.CurrentGridEX.GetRow(I).Cells(UcReadExcel1.CurrentGridEX.CurrentTable.Columns.GetColumnInPosition(3)).Value, "")
                    End If

                    ' Extra blanks are collapsed and trimmed, then the text goes through GetFarsi.
                    ' The emptiness and uniqueness checks below compare these normalized values.
                    AC_AccountGroup_RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(AC_AccountGroup_RowName).Trim
                    RowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowCode).Trim
                    RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowName).Trim
                    RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetRemoveExtraBlank(RowDesc).Trim

                    AC_AccountGroup_RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(AC_AccountGroup_RowName).Trim
                    RowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode)
                    RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName)
                    RowDesc = WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowDesc)


                    ' The checks run in this order, and the first one that fails sets ErrDesc and
                    ' jumps to AddError, so each row records only one reason. The code must be
                    ' numeric, greater than zero and at most 10 characters long. For example, "0"
                    ' fails as not positive. "0000000001" passes, but "00000000001" fails on
                    ' length even though its value is 1.
                    If AC_AccountGroup_RowName = "" Then
                        ErrDesc = "نام گروه حساب وارد نشده است"
                        GoTo AddError

                    ElseIf RowCode = "" Then
                        ErrDesc = "کد حساب وارد نشده است"
                        GoTo AddError
                    ElseIf RowName = "" Then
                        ErrDesc = "نام حساب وارد نشده است"
                        GoTo AddError

                    ElseIf Not IsNumeric(RowCode) Then
                        ErrDesc = "کد حساب صحیح نمی باشد"
                        GoTo AddError
                    ElseIf CDbl(RowCode) <= 0 Then
                        ErrDesc = "کد حساب صحیح نمی باشد"
                        GoTo AddError
                    ElseIf RowCode.Length > 10 Then
                        ErrDesc = "طول کد حساب صحیح نمی باشد"
                        GoTo AddError

                    ElseIf Class_AC_AccountTree.IsUnique_RowCode_Kol(RowCode, -1) = False Then
                        ErrDesc = "کد حساب تکراری می باشد"
                        GoTo AddError

                    ElseIf Class_AC_AccountTree.IsUnique_RowName_Kol(RowName, -1) = False Then
                        ErrDesc = "نام حساب تکراری می باشد"
                        GoTo AddError

                    Else


                        ' If the group name already exists, the RowID of the first matching row is
                        ' used. Otherwise a group is inserted with a newly generated code and a
                        ' fresh unique identifier, and its RowID is read back by that identifier.
                        ' A new group name that appears on several rows is therefore created once
                        ' and reused for the rest.
                        Dim AC_AccountGroup_RowID As Int64 = -1

                        Dim DT__ As DataTable = Class_AC_AccountGroup.Select_By_RowName(AC_AccountGroup_RowName, "")

                        If DT__.Rows.Count > 0 Then
                            AC_AccountGroup_RowID = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT__.Rows(0)("RowID"), -1))
                        Else

                            Dim AC_AccountGroup_RowCode_New As String = Class_AC_AccountGroup.Get_New_RowCode()
                            Dim AC_AccountGroup_UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

                            If Class_AC_AccountGroup.Insert_(8, _
                          AC_AccountGroup_RowCode_New, _
                         AC_AccountGroup_RowName, _
                         "", 1, _
                        AC_AccountGroup_UniqueIdentifier_) = False Then
                                ErrDesc = "بروز مشکل در ثبت گروه حساب"
                                GoTo AddError

                            End If

                            AC_AccountGroup_RowID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier("AC_AccountGroup", AC_AccountGroup_UniqueIdentifier_))
                        End If

                        Dim AC_AccountTree_UniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString


                        If Class_AC_AccountTree.Insert_(AC_AccountGroup_RowID, _
                        -1, _
                      RowCode, _
                        RowName, _
                      RowDesc, _
                        AC_AccountTree_UniqueIdentifier_) = False Then

                            ErrDesc = "بروز مشکل در ثبت حساب"
                            GoTo AddError
                        End If


                        ' Commit is reached only when the group lookup or insert and the account
                        ' insert have both succeeded.
                        trn.Commit()

                        If ERow = True Then
                            GoTo Inserted_WithError
                        Else
                            GoTo Inserted_Corectly
                        End If

                    End If

' Records the normalized values and the reason, then paints the source row with NotInserted_Color.
AddError:
                    With dt
                        .Rows.Add(AC_AccountGroup_RowName, RowCode, RowName, RowDesc, ErrDesc)
                    End With

                    Dim I_G_ As New Janus.Windows.GridEX.GridEXFormatStyle
                    With I_G_
                        .BackColor = Me.UcReadExcel1.NotInserted_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = I_G_
                    GoTo Continue_For

Inserted_WithError:
                    Dim I_G As New Janus.Windows.GridEX.GridEXFormatStyle
                    With I_G
                        .BackColor = Me.UcReadExcel1.InsertedWithError_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = I_G
                    GoTo Continue_For

Inserted_Corectly:
                    Dim I_G__ As New Janus.Windows.GridEX.GridEXFormatStyle
                    With I_G__
                        .BackColor = Me.UcReadExcel1.InsertdCorrectly_Color
                    End With
                    UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = I_G__

' Empty jump target, so each outcome branch leaves the row through the Finally block below.
Continue_For:

                Catch ex As Exception
                    dt.Rows.Add("", "", "", "", ex.Message)
                    Dim I_G_Ex As New Janus.Windows.GridEX.GridEXFormatStyle
                    I_G_Ex.BackColor = Me.UcReadExcel1.NotInserted_Color
                    UcReadExcel1.CurrentGridEX.GetRow(I).RowStyle = I_G_Ex

                Finally
                    ' The connection is closed after every row and reopened at the top of the next
                    ' iteration.
                    If cn.State = ConnectionState.Open Then cn.Close()

                End Try

            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            btnSaveAndClose.Enabled = True
            UcReadExcel1.Enabled = True
        End Try


        ' The error grid is bound after the loop in every case; it is empty when every row was
        ' imported.
        GridEX1.DataSource = dt
        Exit Function
    End Function


#End Region

#Region "Form Load"

    Private Sub FormLoadEvents()

        ' Uses the form's designed size as its minimum, so it cannot be shrunk below its initial
        ' layout.
        Me.MinimumSize = Me.Size

        Call SetUserAccess()

        Call LoadSettings()


        Exit Sub

    End Sub

    Private Sub LoadSettings()

        Try


            ' Any failure while styling the error grid is ignored, so the form still loads.
            ClsGeneral.SetDatagridviewStyle(GridEX1)


        Catch ex As Exception

        End Try


        Exit Sub

    End Sub

    Private Sub SaveSettings()


        Try

        Catch ex As Exception

        End Try

        Exit Sub

    End Sub

    Private Sub SetUserAccess()

        Exit Sub

    End Sub

#End Region

End Class
