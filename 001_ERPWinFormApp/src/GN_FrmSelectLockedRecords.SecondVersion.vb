' Lists locked records for the lock type chosen in ucfGN_Fix_LockedRecordsType, filtered by a
' where-clause, and lets the user remove the selected locks. On load, FormLoadEvents sets up the
' toolbar and connections, seeds WhereCondition_ and calls Fill_Grid; both where controls later
' replace WhereCondition_ and refill. Fill_Grid remembers the focused RowID before rebinding and
' finds it again afterwards. It also hands a trimmed copy of the data to the toolbar for printing
' and charts. DeleteRecord deletes each selected lock inside one shared transaction, commits only
' if no delete failed, and then refills the grid.
Imports System.Windows.Forms
Imports ERP_Common
Imports Janus.Windows.GridEX
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports ERP_DatabaseLayer.General
Imports ERP_WinFormApp.ClsGeneral
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg
Imports System.Data.SqlClient
Imports System.Collections.Generic

Public Class GN_FrmSelectLockedRecords

    Private Const ClassFullName_ As String = "ERP_WinFormApp.GN_FrmSelectLockedRecords."
    ''' <summary>
    ''' RowID of the row that had focus before the last reload. -1 means no row; Fill_Grid searches
    ''' for this value after rebinding.
    ''' </summary>
    Dim current_RowID As Long = -1
    ''' <summary>
    ''' Table from the latest Fill_Grid. SetFastReportDataTable works on a copy of it, so its column
    ''' removals never touch the grid's own source.
    ''' </summary>
    Dim dt_ As New DataTable
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property
    ''' <summary>
    ''' Passed as is to Select_All. It is "and (1=1)" after load, and each search control replaces
    ''' it whole rather than adding to it.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Escape first hides the ucWhere2 search panel when it is showing; only an Escape with the
    ''' panel hidden closes the form.
    ''' </summary>
    Private Sub ThisForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible = True Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select

    End Sub

    Private Sub GridEX1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then GridEX1.MoveFirst()

            Case Keys.End
                If GridEX1.RowCount > 0 Then GridEX1.MoveLast()
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(sender As Object, e As RowActionEventArgs) Handles GridEX1.RowDoubleClick
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    ''' <summary>
    ''' Same as ucWhere1, but this panel also hides itself once the grid is refilled.
    ''' </summary>
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False

    End Sub

    ''' <summary>
    ''' Adds every row index to the selection. The Finally re-enables the button even if Add throws,
    ''' and any exception is swallowed.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next
        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnUnLockRecords_Click(sender As Object, e As System.EventArgs) Handles btnUnLockRecords.Click
        Call DeleteRecord()
    End Sub
#Region " *** Methods *** "

    Private Sub FormLoadEvents()
        'Set Form Level Events.

        If IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If


        With UcGridToolBar1
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfGN_Fix_LockedRecordsType
            .ConnectionString = PublicVariables.CnString
        End With


        ' A condition true for every row, so the first load is unfiltered. It must be set before
        ' Fill_Grid runs.
        WhereCondition_ = "and (1=1)"
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()
    End Sub
    Sub Fill_Grid()
        ' Must run before DataSource changes, since rebinding replaces CurrentRow.
        Call Set_current_RowID()
        Dim gn As New ERP_DatabaseLayer.General.GN_LockedRecords
        dt_ = gn.Select_All(CInt(ucfGN_Fix_LockedRecordsType.ReturnId), WhereCondition_)
        GridEX1.DataSource = dt_

        'برای چاپ و اکسل
        Call SetFastReportDataTable()
        ' Moves focus back to the row whose RowID equals the one remembered, so a refresh keeps
        ' the user's place.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub
    Private Sub Set_current_RowID()
        current_RowID = -1
        If Me.GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub
    Private Sub SetFastReportDataTable()
        ' Only this copy loses columns and gets captions for the report and chart.
        Dim dt As DataTable = dt_.Copy
        With dt.Columns

            .Item("RowID").Caption = "کد سیستمی"

            ' DataColumnCollection.Remove throws when a column is absent, so every column named
            ' here must come back from Select_All.
            .Remove("GN_Company_ID")
            .Remove("GN_Fix_LockedRecordsType_ID")
            .Remove("Record_RowID")

            .Item("InsertedBy_N").Caption = "کاربر"
            .Item("FDateInsert").Caption = "تاریخ"
            .Item("FTimeInsert").Caption = "زمان"

            .Remove("FDateUpdate")
            .Remove("RowDesc")
            .Remove("FTimeUpdate")
            .Remove("RowUpdateVersion")
            .Remove("UpdatedBy_N")
            .Remove("InsertServerDateTime")
            .Remove("UpdateServerDateTime")
            .Item("RecordInfo").Caption = "اطلاعات رکورد"

            .Remove("InsertedBy")
            .Remove("UpdatedBy")
            .Remove("UniqueIdentifierValue")

        End With
        UcGridToolBar1.DataTableFastReport = dt
        UcGridToolBar1.DataTableChart = dt
    End Sub


    Private Sub DeleteRecord()
        ' Stops unless IsAccess grants code 34002.
        If ERP_DatabaseLayer.General.Functions.IsAccess(34002, True) = False Then Exit Sub
        ' With nothing selected, it returns before any connection is opened.
        Dim i As Integer = GridEX1.SelectedItems.Count
        If (i = 0) Then
            Return
        End If
        Dim currentConnection As SqlConnection = New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Rowscount As Integer = 0
        Dim IsError As Boolean = False
        ' The connection is opened outside the outer Try. The inner Finally closes it and sets it
        ' to Nothing, so the outer Finally acts only if the inner block never reached that point.
        currentConnection.Open()
        Try

        ' Every Delete_ call goes through clsDB on this one transaction, so all the deletes commit
        ' or roll back together.
        Dim currentTransaction As SqlTransaction = currentConnection.BeginTransaction
        Dim clsDB As New ERP_DatabaseLayer.General.GN_LockedRecords(currentTransaction, currentConnection)
        With ProgressBarItem1
            .Visible = True
            .Maximum = i
            .Minimum = 0
            .Value = 0
        End With


        Try

            ' Answering No exits through the inner Finally. IsError is still False, so the empty
            ' transaction commits, and Rowscount stays 0, so there is no refill or message.
            If WelmeviaLibrary.Msg.Delete("آیا از حذف قفل رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then
                Exit Sub
            End If

            ' The loop stops at the first Delete_ that returns False and moves the grid to that
            ' row. Example: with 5 rows selected and the third failing, IsError is True and the
            ' two earlier deletes roll back, so no lock is removed.
            For Each selitem As GridEXSelectedItem In GridEX1.SelectedItems
                Dim RowID As Long = GetNumericValue(selitem.GetRow.Cells("RowID").Value, -1)

                If clsDB.Delete_(GetNumericValue(RowID, -1)) = True Then

                    Rowscount += 1

                Else
                    IsError = True
                    GridEX1.MoveTo(selitem.GetRow)
                    Exit For
                End If

                ' DoEvents lets the bar repaint between deletes while the loop runs on the UI
                ' thread.
                ProgressBarItem1.Value += 1
                Bar1.Refresh()
                My.Application.DoEvents()
            Next
        Catch ex As Exception
            IsError = True
            MessageBox.Show(ex.Message)
        Finally
            ' Commits only if nothing failed or threw. It refills and reports the count only when
            ' at least one row was deleted.
            If IsError = False Then
                currentTransaction.Commit()
                If Rowscount > 0 Then
                    Fill_Grid()
                    Info("تعداد " & Rowscount.ToString & " رکورد حذف گردید ")
                End If
            Else
                currentTransaction.Rollback()
            End If
            currentConnection.Close()
            currentConnection = Nothing

            currentTransaction = Nothing
            clsDB = Nothing
            ProgressBarItem1.Visible = False
        End Try
        Finally
            If currentConnection IsNot Nothing Then currentConnection.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Applies the shared grid style; any error from it is ignored.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            'Set GridEx Style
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
