' Lets a user design a FastReport layout stored in the GN_Fix_Report row picked by RowID_, which
' must be set before the form loads. On load the row's ReportFile bytes are read: a fresh report
' is used when the column is null, otherwise the saved layout is loaded, and either way
' Report_RegisterData attaches the data before the designer shows it. Saving serializes the
' designer's report into memory and writes it with GN_Fix_Report.Update_ inside a transaction.
' Exit saves first, then closes.
Imports WelmeviaLibrary.Msg
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer

Public Class GN_FrmFix_ReportDesiner
    ''' <summary>
    ''' Key of the row being edited; both the load query and Update_ use it.
    ''' </summary>
    Public RowID_ As Long = -1

#Region "Form Main Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
        End Select
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub

#End Region

#Region "Buttons Events"

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        ' The success message appears only when the save committed.
        If Save_Report_In_DB() Then Info("اطلاعات با موفقیت ذخیره شد")
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Runs the save handler, so leaving always tries to save and may show its message.
        btnSaveReport.PerformClick()
        ' The form closes whether or not the save succeeded.
        Me.Close()
    End Sub

    Private Sub btnPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPreview.Click
        Try
            ' Previews the report currently in the designer; failures are shown in a message box.
            DesignerControl1.Report.Show()
        Catch ex As Exception
            Err(ex.Message, "خطا")
        End Try

    End Sub

#End Region

#Region "Methods"

    Private Sub FormLoadEvents()
        Load_Report_From_DB()
    End Sub

    Private Function Save_Report_In_DB() As Boolean
        Dim Sqlcn As New SqlConnection(CnString), sqlTrans As SqlTransaction
        Dim isOk As Boolean = False

        Try
            'prepare data
            Dim Ms As New IO.MemoryStream
            ' The layout is serialized before the connection opens, so a serialization error
            ' leaves the database untouched.
            DesignerControl1.Report.Save(Ms)

            Sqlcn.Open()
            sqlTrans = Sqlcn.BeginTransaction
            Dim FixRepDB As New ERP_DatabaseLayer.General.GN_Fix_Report(sqlTrans, Sqlcn)
            ' Commits only when Update_ reports success; otherwise the rollback leaves the stored
            ' row unchanged.
            If FixRepDB.Update_(RowID_, Ms) Then
                sqlTrans.Commit()
                isOk = True
            Else
                sqlTrans.Rollback()
                isOk = False
            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            ' Runs on every path, so the connection is closed even after an error.
            Sqlcn.Close()
            sqlTrans = Nothing
            Sqlcn = Nothing
        End Try
        Return isOk
    End Function

    Private Sub Load_Report_From_DB()
        Dim cn As New SqlConnection(CnString)
        cn.Open()

        Try
            Dim cms As New SqlCommand("select [ReportFile] from [GN_Fix_Report] (nolock) where RowId = @RowID ", cn)
            cms.Parameters.AddWithValue("@RowID", RowID_)
            Dim dr As SqlDataReader = cms.ExecuteReader()
            ' Only the first matching row is used; if there is none, reading the column throws and
            ' the catch reports it.
            dr.Read()
            ' A null ReportFile means no layout was saved yet, so an empty report gets the data
            ' registered.
            If IsDBNull(dr("ReportFile")) = True Then
                Dim NewRep As New FastReport.Report
                With NewRep
                    NewRep = General.GN_Fix_Report.Report_RegisterData(NewRep, RowID_)
                End With
                DesignerControl1.Report = NewRep
            Else
                Dim Ms As New IO.MemoryStream(CType(dr("ReportFile"), Byte()))

                Dim NewRep As New FastReport.Report
                ' The stored layout is loaded first, since loading resets the report; the data is
                ' registered with the loaded report.
                NewRep.Load(Ms)
                With NewRep
                    NewRep = General.GN_Fix_Report.Report_RegisterData(NewRep, RowID_)
                End With
                DesignerControl1.Report = NewRep

            End If
        Catch ex As Exception
            Err(ex.Message, "خطا")
        Finally
            ' Closes only an open connection.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Sub

#End Region

End Class
