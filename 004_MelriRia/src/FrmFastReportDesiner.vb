' Hosts a FastReport designer for one layout stored in _WelmeviaUcSelectOtherReports. The caller
' sets ConnectionString, RowID_, ReportData_ and optionally ReportParameters_ before the form
' loads. On load, the stored layout bytes are read, or an empty report is created, and the data is
' registered on it. Saving serializes the designer's report and writes it back to the same row.
' Save and Exit both refuse to continue when the row's IsSys flag is set.
Imports System.Data.SqlClient
Imports FastReport
Imports System.IO
Imports WelmeviaLibrary

Public Class FrmFastReportDesiner

    ''' <summary>
    ''' Key of the _WelmeviaUcSelectOtherReports row the layout is loaded from and saved back to.
    ''' </summary>
    Public RowID_ As Double

    ''' <summary>
    ''' Registered under the name "ReportData" on every load, whether the layout is new or stored.
    ''' </summary>
    Public ReportData_ As Object = New Object

    ''' <summary>
    ''' Registered only when it is not Nothing, so reports without parameters get no parameter
    ''' source.
    ''' </summary>
    Public ReportParameters_ As Object = Nothing

    Private ConnectionStringValue As String
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal value As String)
            ConnectionStringValue = value
        End Set
    End Property

    Private Sub FrmFastReportDesiner_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub FrmFastReportDesiner_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Exit Sub
        End Select
    End Sub

    Private Sub FrmFastReportDesiner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        Try
            Dim DT As DataTable
            Dim IsSchameVal As Boolean = False
            ' When no row matches RowID_, IsSys stays False and the save goes ahead.
            DT = Cls_WelmeviaUcSelectOtherReports.Search_RowID(ConnectionStringValue, RowID_).Tables(0)
            If DT.Rows.Count > 0 Then
                IsSchameVal = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0)("IsSys"), False)
            End If
            If IsSchameVal Then
                Msg.Err("گزارش انتخاب شده توسط سیستم ایجاد شده است امکان ادامه عملیات وجود ندارد", "خطا")
                Exit Sub
            End If
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            Exit Sub
        End Try

        If Save_Report_In_DB() Then
            Msg.Info("اطلاعات با موفقیت ذخیره شد")
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' This check only decides whether the form closes, because the save handler repeats it. A
        ' lookup exception is therefore ignored here and left to that handler.
        Try
            Dim DT As DataTable
            Dim IsSchameVal As Boolean = False
            DT = Cls_WelmeviaUcSelectOtherReports.Search_RowID(ConnectionStringValue, RowID_).Tables(0)
            If DT.Rows.Count > 0 Then
                IsSchameVal = WelmeviaValidation.Validating.GetBooleanValue(DT.Rows(0)("IsSys"), False)
            End If
            If IsSchameVal Then
                Msg.Err("گزارش انتخاب شده توسط سیستم ایجاد شده است امکان ادامه عملیات وجود ندارد", "خطا")
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        ' Runs btnSaveReport_Click, which queries IsSys again and saves. The form then closes
        ' whether or not the save succeeded.
        Me.btnSaveReport.PerformClick()
        Me.Close()
    End Sub

    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPreview.Click
        Try
            ' Previews the report currently in the designer, with the data registered at load.
            Me.DesignerControl1.Report.Show()
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub

    Private Sub FormLoadEvents()
        Call Load_Report_From_DB()
    End Sub

    Private Function Save_Report_In_DB() As Boolean
        Try
            Dim sm As New System.IO.MemoryStream
            ' Report.Save serializes the layout. ToArray below copies the whole buffer whatever
            ' the stream position is.
            DesignerControl1.Report.Save(sm)

            Using Rp_Cnn As New SqlConnection(ConnectionStringValue)
            Rp_Cnn.Open()
            Dim Rp_Cmd As New SqlCommand("update _WelmeviaUcSelectOtherReports set [ReportFile] = @ReportFile where RowId = @RowID ", Rp_Cnn)
            ' Sized to the serialized length, for example 2048 for a 2 KB layout. The value is set
            ' by index 0, which is @ReportFile because it was added first.
            Rp_Cmd.Parameters.Add("@ReportFile", SqlDbType.Image, CInt(sm.Length))
            Rp_Cmd.Parameters.AddWithValue("@RowID", RowID_)
            Rp_Cmd.Parameters(0).Value = sm.ToArray()
            ' The affected-row count is not checked, so True is returned even when no row has
            ' RowID_.
            Rp_Cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Msg.Err(ex.Message, "خطا")
            Return False
        End Try

    End Function

    Private Sub Load_Report_From_DB()
        Try
            Using Rp_Cnn As New SqlConnection(ConnectionStringValue)
            Rp_Cnn.Open()
            Dim Rp_Cmd As New SqlCommand("select ReportFile from _WelmeviaUcSelectOtherReports (nolock) where RowId = @RowID ", Rp_Cnn)
            Rp_Cmd.Parameters.AddWithValue("@RowID", RowID_)

            Dim oReader As SqlDataReader = Rp_Cmd.ExecuteReader()
            ' If no row matches, reading the column throws and the catch shows the message,
            ' leaving the designer's default report.
            oReader.Read()
            ' A NULL ReportFile means no layout has been saved yet, so a blank report with the
            ' data registered is used. Exit Sub still disposes the connection through Using.
            If IsDBNull(oReader("ReportFile")) Then
                Dim r As New Report
                With r
                    .RegisterData(ReportData_, "ReportData")
                    If Not IsNothing(ReportParameters_) Then .RegisterData(ReportParameters_, "پارامترهای_گزارش")
                End With
                DesignerControl1.Report = r
                Exit Sub
            End If

            Dim sm As New System.IO.MemoryStream(CType(oReader("ReportFile"), Byte()))
            Dim rpt As New Report

            ' Loading resets the report, so the stored layout is loaded before its data is
            ' registered.
            rpt.Load(sm)
            With rpt
                .RegisterData(ReportData_, "ReportData")
                If Not IsNothing(ReportParameters_) Then .RegisterData(ReportParameters_, "پارامترهای_گزارش")
            End With
            DesignerControl1.Report = rpt
            End Using

        Catch ex As Exception
            ' Load failures are only reported, and the form stays open.
            Msg.Err(ex.Message, "خطا")
        End Try
    End Sub


End Class
