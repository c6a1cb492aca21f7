' Lists the FastReport templates stored for one UniqName in a grid, and lets the user view,
' design, add, edit or delete them. The caller sets ConnectionString, UniqName, ReportData_ and
' optionally ReportParameters_ before the form loads. Load sizes the window and fills the grid
' through Fill_Grid_FastReports, which every add, edit and successful delete calls again to
' refresh the list. Viewing reads the selected row's template bytes and shows them with the
' caller's data registered, while designing hands the same data to a designer dialog. Edit and
' delete first look up the row's IsSys flag and refuse system rows.
Option Strict Off
Imports WelmeviaLibrary
Imports System.Drawing.Printing

Public Class FrmTblFastReports


#Region "ClassProperthy"
    ''' <summary>
    ''' Connection String To Access Sql Server
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal value As String)
            ConnectionStringValue = value
        End Set
    End Property
    ''' <summary>
    ''' Read by every database call on this form and passed to each child dialog; if it is not set
    ''' before Load, the first grid fill fails and its error is shown in a message box.
    ''' </summary>
    Private ConnectionStringValue As String

    ''' <summary>
    ''' Uniq Name of Sender Control
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UniqName() As String
        Get
            Return UniqNameValue
        End Get
        Set(ByVal value As String)
            UniqNameValue = value
        End Set
    End Property
    ''' <summary>
    ''' Selects which report list Fill_Grid_FastReports loads, and is passed to the new/edit dialog
    ''' so records it saves belong to the same list.
    ''' </summary>
    Private UniqNameValue As String

    ''' <summary>
    ''' Show/Hide New Recor Button
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Property tolNewVisible() As Boolean
        Get
            Return tolNewVisibleValue
        End Get
        Set(ByVal value As Boolean)
            tolNewVisibleValue = value
            ' The setter applies the flag to the button at once and refreshes the toolbar, so it
            ' works before or after the form is shown; the getter returns only the stored flag.
            tolNew.Visible = tolNewVisibleValue
            tolNew.Refresh()
            Me.ToolBar.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Each button flag starts True, so all buttons show unless the caller hides them.
    ''' </summary>
    Private tolNewVisibleValue As Boolean = True

    ''' <summary>
    ''' Show/Hide Edit Selected Record Button
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Property tolEditVisible() As Boolean
        Get
            Return tolEditVisibleValue
        End Get
        Set(ByVal value As Boolean)
            tolEditVisibleValue = value
            tolEdit.Visible = tolEditVisibleValue
            tolEdit.Refresh()
            Me.ToolBar.Refresh()
        End Set
    End Property
    Private tolEditVisibleValue As Boolean = True

    ''' <summary>
    ''' Show/Hide Delete Selected Record Button
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Property tolDeleteVisible() As Boolean
        Get
            Return tolDeleteVisibleValue
        End Get
        Set(ByVal value As Boolean)
            tolDeleteVisibleValue = value
            tolDelete.Visible = tolDeleteVisibleValue
            tolDelete.Refresh()
            Me.ToolBar.Refresh()
        End Set
    End Property
    Private tolDeleteVisibleValue As Boolean = True

    ''' <summary>
    ''' Show/Hide Design Selected Report Button
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Property tolDesignReportVisible() As Boolean
        Get
            Return tolDesignReportVisibleValue
        End Get
        Set(ByVal value As Boolean)
            tolDesignReportVisibleValue = value
            tolDesignReport.Visible = tolDesignReportVisibleValue
            tolDesignReport.Refresh()
            Me.ToolBar.Refresh()
        End Set
    End Property
    Private tolDesignReportVisibleValue As Boolean = True
#End Region

    ''' <summary>
    ''' Holds the table from the latest grid fill and is bound as the grid's DataSource; each refill
    ''' replaces it.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Registered under the name "ReportData" when viewing and handed to the designer, so templates
    ''' see one data source name in both paths.
    ''' </summary>
    Public ReportData_ = New Object
    ''' <summary>
    ''' Optional; it is registered or passed on only when it is not Nothing.
    ''' </summary>
    Public ReportParameters_ As Object
    ''' <summary>
    ''' Read once in FormLoadEvents, so changing it after Load has no effect on the window.
    ''' </summary>
    Public isShowMaximized As Boolean = True

#Region "Form Events"
    Private Sub FrmTblFastReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape goes through the exit handler, so the key and the toolbar button close
                ' the form the same way.
                tolExit_Click(sender, e)
        End Select

    End Sub

    Private Sub FrmTblFastReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormLoadEvents()
    End Sub

    Private Sub tolExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tolExit.Click
        Me.Close()
    End Sub

    Private Sub tolViewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolViewReport.Click
        If Me.GridEX_FastReports.RowCount = 0 Then Return
        If IsNothing(Me.GridEX_FastReports.CurrentRow) Then Return

        Try
            ' The RowID cell text becomes a Double by implicit conversion, which Option Strict Off
            ' allows; text that is not numeric throws and lands in the Catch below.
            Dim dblRecordCurrentRow As Double = Me.GridEX_FastReports.CurrentRow.Cells("RowID").Text
            Using cn As New SqlClient.SqlConnection(Me.ConnectionStringValue)
            cn.Open()
            Dim cmd As New SqlClient.SqlCommand("select ReportFile from _WelmeviaUcSelectOtherReports (nolock) where RowId = @RowID ", cn)
            cmd.Parameters.AddWithValue("@RowID", dblRecordCurrentRow)
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            dr.Read()
            ' When ReportFile is DBNull, nothing is shown and no message appears.
            If Not IsDBNull(dr("ReportFile")) Then
                ' The template comes from the stored bytes in memory, not from a file on disk.
                Dim ms As New IO.MemoryStream(CType(dr("ReportFile"), Byte()))
                Dim rpt As New FastReport.Report
                With rpt
                    ' Loading resets the report, so the template is loaded before its data is
                    ' registered.
                    .Load(ms)
                    .RegisterData(Me.ReportData_, "ReportData")
                    If Not IsNothing(Me.ReportParameters_) Then
                        .RegisterData(Me.ReportParameters_, "پارامترهای_گزارش")
                    End If

                    .Show()
                End With
            End If
            End Using
            End Using
        Catch ex As Exception
            ' A failure at any step, such as conversion, connection or template load, is shown as
            ' a message and the form stays open.
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    Private Sub tolNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolNew.Click
        ' The dialog runs modally and is disposed when closed; the grid is then refilled whether
        ' or not anything was saved.
        With New FrmTblFastReportsNewEdit
            .ConnectionString = Me.ConnectionStringValue
            .EditMode_ = False
            .UniqName = Me.UniqName
            .ShowDialog()
            .Dispose()
        End With
        Me.Fill_Grid_FastReports()
    End Sub

    Private Sub tolDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolDelete.Click
        Me.Delete_Selected_Record()
    End Sub

    Private Sub tolDesignReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolDesignReport.Click
        If Me.GridEX_FastReports.RowCount = 0 Then Return
        If IsNothing(Me.GridEX_FastReports.CurrentRow) Then Return

        With New FrmFastReportDesiner
            .ConnectionString = Me.ConnectionStringValue
            ' The designer gets the same RowID and data objects as the view path, so an edited
            ' template sees the same data sources; the grid is not refilled afterwards.
            .RowID_ = Me.GridEX_FastReports.CurrentRow.Cells("RowID").Text
            .ReportData_ = Me.ReportData_
            If Not IsNothing(Me.ReportParameters_) Then .ReportParameters_ = Me.ReportParameters_
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub tolEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolEdit.Click
        If Me.GridEX_FastReports.RowCount = 0 Then Return
        If IsNothing(Me.GridEX_FastReports.CurrentRow) Then Return

        Dim dblRecordCurrentRow As Double = Me.GridEX_FastReports.CurrentRow.Cells("RowID").Text


        Try
            Dim RecordIsSys As Boolean = False
            ' IsSys comes from a fresh Search_RowID lookup with False as the default; if no row
            ' matches, RecordIsSys stays False and editing goes on.
            Dim dt As DataTable = Cls_WelmeviaUcSelectOtherReports.Search_RowID(Me.ConnectionStringValue, dblRecordCurrentRow).Tables(0)
            If dt.Rows.Count > 0 Then
                RecordIsSys = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsSys"), False)
            End If
            ' A system row stops here with an error message, before the edit dialog opens.
            If RecordIsSys Then
                WelmeviaLibrary.Msg.Err("گزارش انتخاب شده توسط سیستم ایجاد شده است امکان ادامه عملیات وجود ندارد", "خطا")
                Return
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Return
        End Try

        With New FrmTblFastReportsNewEdit
            .ConnectionString = Me.ConnectionStringValue
            .EditMode_ = True
            .UniqName = Me.UniqName
            ' The dialog receives the RowID of the row to load, along with EditMode_ True.
            .dblRecordRowID = dblRecordCurrentRow
            .ShowDialog()
            .Dispose()
        End With

        Me.Fill_Grid_FastReports()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX_FastReports.KeyDown
        ' With no rows, the handler returns before End or Home can move the cursor.
        If Me.GridEX_FastReports.RowCount <= 0 Then Return

        If e.KeyCode = Keys.End Then
            Me.GridEX_FastReports.MoveLast()
        End If

        If e.KeyCode = Keys.Home Then
            Me.GridEX_FastReports.MoveFirst()
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX_FastReports.DoubleClick
        ' Double-clicking takes the same path as the edit button, including the system-row check.
        tolEdit_Click(sender, e)
    End Sub
#End Region

#Region "Class Functions"
    Private Sub Fill_Grid_FastReports()
        Try
            Dim LastRecord As Integer = 0
            ' Saves the current row index, because rebinding the DataSource below resets the
            ' grid's position.
            If Me.GridEX_FastReports.RowCount > 0 AndAlso Not IsNothing(Me.GridEX_FastReports.CurrentRow) Then LastRecord = Me.GridEX_FastReports.CurrentRow.RowIndex
            Me.dt_ = Cls_WelmeviaUcSelectOtherReports.Get_UniqName_Return_OtherReportsList(Me.ConnectionStringValue, Me.UniqNameValue).Tables(0)
            Me.GridEX_FastReports.DataSource = dt_
            If Me.GridEX_FastReports.RowCount > 0 Then
                ' Restores the saved position only if it still exists: with index 5 saved, a
                ' refill giving 10 rows moves to 5, while a refill giving 4 rows (last index 3)
                ' leaves the default position.
                If LastRecord <= Me.GridEX_FastReports.RowCount - 1 Then
                    Me.GridEX_FastReports.MoveToRowIndex(LastRecord)
                End If
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    Private Sub FormLoadEvents()
        If Me.isShowMaximized Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
        ' Lets the window repaint at its new size before the grid query holds the UI thread.
        Application.DoEvents()

        Me.Fill_Grid_FastReports()
    End Sub

    Private Sub Delete_Selected_Record()
        If Me.GridEX_FastReports.RowCount <= 0 Then Return
        If IsNothing(Me.GridEX_FastReports.CurrentRow) Then Return

        ' Reads the cell's Value here, where the other handlers read its Text, and converts it to
        ' Double.
        Dim dblRecordCurrentRow As Double = Me.GridEX_FastReports.CurrentRow.Cells("RowID").Value


        Try
            Dim RecordIsSys As Boolean = False
            ' Uses the same IsSys lookup as editing; system rows cannot be deleted.
            Dim dt As DataTable = Cls_WelmeviaUcSelectOtherReports.Search_RowID(Me.ConnectionStringValue, dblRecordCurrentRow).Tables(0)
            If dt.Rows.Count > 0 Then
                RecordIsSys = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsSys"), False)
            End If
            If RecordIsSys Then
                WelmeviaLibrary.Msg.Err("گزارش انتخاب شده توسط سیستم ایجاد شده است امکان ادامه عملیات وجود ندارد", "خطا")
                Return
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Return
        End Try

        ' Answering No cancels the delete; the right-aligned style suits the right-to-left text.
        If MsgBox("آیا از حذف گزارش انتخاب شده مطمئن هستید", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight, "حذف گزارش") = MsgBoxResult.No Then Return

        ' The grid is refilled only when DELETE returns True; otherwise the list stays as it was.
        If Cls_WelmeviaUcSelectOtherReports.DELETE(Me.ConnectionStringValue, dblRecordCurrentRow) Then
            Me.Fill_Grid_FastReports()
        End If
    End Sub
#End Region

#Region "Skin Manager"
    ''' <summary>
    ''' Swaps the toolbar icons for the active skin; the default skin keeps the images already set,
    ''' and any exception is ignored, leaving the current images in place.
    ''' </summary>
    Public Sub LoadSkin()
        Try
            Select Case Skin.DefaultSkin.ActiveSkinName
                Case Skin.DefaultSkin.SkinName.DefaultSkin
                    Exit Sub
                Case Skin.DefaultSkin.SkinName.ChortkehSkin
                    Me.tolNew.Image = My.Resources.ChortkehSkin_btnNewImage
                    Me.tolEdit.Image = My.Resources.ChortkehSkin_btnEditImage
                    Me.tolDelete.Image = My.Resources.ChortkehSkin_btnDeleteImage
                    Me.tolViewReport.Image = My.Resources.ChortkehSkin_btnViewImage
                    Me.tolDesignReport.Image = My.Resources.ChortkehSkin_btnGridSettingImage
                    Me.tolExit.Image = My.Resources.ChortkehSkin_btnExitImage
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
