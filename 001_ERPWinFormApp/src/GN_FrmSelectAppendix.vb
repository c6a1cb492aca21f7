' Lists the attachment records of one document and one appendix type in a grid, and lets the user
' add, edit, view or delete them, or open a stored file. The caller sets GN_Fix_AppendixType_ID_,
' DocumentID_, DocumentInfo_ and FormMode_ before showing the form. On load, Fill_Grid passes
' those fields and WhereCondition_ to GN_Appendix.Select_All. The two filter panels replace
' WhereCondition_ and call Fill_Grid again. Fill_Grid is public, and every detail form opened here
' receives this form as CalledForm_.
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports System.IO
Imports ERP_WinFormApp.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Public Class GN_FrmSelectAppendix
    ''' <summary>
    ''' FormLoadEvents reads this once, so it must be set before the form loads. In ViewMode the
    ''' new, edit and delete buttons are hidden, and ShowNewForm, ShowEditForm and DeleteRecord exit
    ''' at once.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.NoneMode
    ''' <summary>
    ''' RowID of the row that was selected before a refill, or -1 when no data row was selected.
    ''' Fill_Grid uses it to select the same record again.
    ''' </summary>
    Private current_RowID As Long = -1
    ''' <summary>
    ''' Latest result of Select_All. It is bound to the grid and copied for reports and charts.
    ''' </summary>
    Private dt_ As New DataTable
    Public GN_Fix_AppendixType_ID_ As Enums.GN_Fix_AppendixType
    Public DocumentID_ As Int64 = -1
    Public DocumentInfo_ As String = ""

    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' SQL fragment passed to Select_All, beginning with "and". FormLoadEvents sets it to "and
    ''' (1=1)", which matches every row, so a value set through the property before loading is
    ''' replaced.
    ''' </summary>
    Private WhereCondition_ As String
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSettings()
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape first hides the floating filter panel if it is open. Only when the panel is
        ' already hidden does Escape close the form.
        Select Case e.KeyCode
            Case Keys.Escape
                If ucWhere2.Visible Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Keys.Home
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveFirst()
                End If
            Case Keys.End
                If GridEX1.RowCount > 0 Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A double click on the BinaryData column opens the stored file. On any other column it
        ' goes to editing, which ShowEditForm refuses in ViewMode.
        If GridEX1.CurrentColumn Is Nothing Then Exit Sub
        Select Case GridEX1.CurrentColumn.Key
            Case "BinaryData"
                OpenFileByOperatingSystem()
            Case Else
                UcGridToolBar1_Edit_Click()
        End Select
    End Sub

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ucWhere2.Visible = Not ucWhere2.Visible
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' Both filter panels write the same WhereCondition_, so the last search from either panel
        ' decides the grid contents.
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' ucWhere2 is the panel toggled from the toolbar. It is hidden again after its search
        ' runs.
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        OpenFileByOperatingSystem()
    End Sub
    ''' <summary>
    ''' The grid is filled before the user controls run UserControl_Load, and before LoadSettings
    ''' applies the grid style.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If
        With UcGridToolBar1
            ' The toolbar key joins the form name with the current user's RowID, giving each user
            ' a separate key for this form.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString

        End With
        txtDocumentInfo.Text = DocumentInfo_
        WhereCondition_ = "and (1=1)"
        Fill_Grid()

        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then
            UcGridToolBar1.btnNew_Visible = False
            UcGridToolBar1.btnEdit_Visible = False
            UcGridToolBar1.btnDelete_Visible = False
        End If
        SetUserAccess()
        LoadSettings()
    End Sub

    Public Sub Fill_Grid()
        ' The selected RowID must be read before DataSource is replaced, because rebinding loses
        ' the current row.
        Set_current_RowID()
        Dim ap As New ERP_DatabaseLayer.General.GN_Appendix
        dt_ = ap.Select_All(GN_Fix_AppendixType_ID_, DocumentID_, WhereCondition_)

        GridEX1.DataSource = dt_
        SetFastReportDataTable()
        ' Searches the RowID column for the saved id. If that record is gone, or the saved id is
        ' -1, no row matches.
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
    End Sub
    Private Sub Set_current_RowID()
        ' Starts from -1 so that every early exit below leaves "no selection".
        current_RowID = -1
        If GridEX1.RowCount < 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        ' -1 is passed as the fallback for a non-numeric RowID cell.
        current_RowID = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
    End Sub

    Private Sub SetFastReportDataTable()
        ' Works on a copy so the captions do not change the table bound to the grid. Every column
        ' named below must exist in Select_All's result, because Item returns Nothing for an
        ' unknown name and setting Caption on it throws.
        Dim dt_Report As DataTable = dt_.Copy

        With dt_Report.Columns
            .Item("RowID").Caption = "کد سیستمی"
            .Item("GN_Company_ID").Caption = "کد سیستمی شرکت"
            .Item("GN_Fix_AppendixType_ID").Caption = "کد سیستمی نوع ضمیمه"
            .Item("DocumentID").Caption = "کد سیستمی سند اصلی"
            .Item("BinaryData").Caption = "فایل ضمیمه"
            .Item("RowDesc").Caption = "توضیحات"
            .Item("InsertedBy").Caption = "کد سیستمی کاربر ثبت کننده رکورد"
            .Item("UpdatedBy").Caption = "کد سیستمی کاربر ویرایش کننده رکورد"
            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

        End With

        ' The same captioned copy feeds both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dt_Report
        Me.UcGridToolBar1.DataTableChart = dt_Report
    End Sub

#Region "ShowForms"

    Private Sub ShowNewForm()
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then Exit Sub
        ' Only the `_نامه` appendix type gets an extra access check before adding. All other types
        ' go straight to the new form.
        Select Case GN_Fix_AppendixType_ID_
            Case Enums.GN_Fix_AppendixType._نامه
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(1009, True) Then Exit Sub
        End Select
        ' The new form is opened modally with ShowDialog, while edit and view use the non-modal
        ' Show.
        With New GN_FrmNewAppendix()
            .CalledForm_ = Me
            .GN_Fix_AppendixType_ID_ = GN_Fix_AppendixType_ID_
            .DocumentID_ = DocumentID_
            .ShowDialog()
        End With
    End Sub

    Private Sub ShowEditForm()
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then Exit Sub
        Select Case GN_Fix_AppendixType_ID_
            Case Enums.GN_Fix_AppendixType._نامه
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(2009, True) Then Exit Sub
        End Select
        ' Editing needs a selected data row. A missing row or a negative RowIndex stops here.
        If IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        With New GN_FrmNewAppendix()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' There is no mode or access check here, so viewing stays available in ViewMode.
    ''' </summary>
    Private Sub ShowViewForm()
        If IsNothing(GridEX1.CurrentRow) OrElse GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        With New GN_FrmNewAppendix()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
            .Show()
        End With
    End Sub

#End Region

    Private Sub DeleteRecord()
        If FormMode_ = Enums.FrmNewEditModes.ViewMode Then Exit Sub
        Select Case GN_Fix_AppendixType_ID_
            Case Enums.GN_Fix_AppendixType._نامه
                If Not ERP_DatabaseLayer.General.Functions.IsAccess(3009, True) Then Exit Sub
        End Select
        ' Deletion needs, in order: the type-specific access code, CanDelete, and the user's
        ' confirmation.
        If Not GN_Validation.CanDelete(True) Then Exit Sub
        If WelmeviaLibrary.Msg.Delete("آیا از حذف رکورد انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No Then Exit Sub
        Dim sqlcn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            sqlcn.Open()
            ' The grid is refreshed only after a commit. When Delete_ returns False the
            ' transaction is rolled back and the grid keeps its rows.
            Dim sqltr As SqlClient.SqlTransaction = sqlcn.BeginTransaction
            Dim ap As New ERP_DatabaseLayer.General.GN_Appendix(sqltr, sqlcn)
            If ap.Delete_(CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)) Then
                sqltr.Commit()
                Fill_Grid()
            Else
                sqltr.Rollback()
            End If
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            ' Runs whether the delete committed, rolled back or threw.
            sqlcn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored bytes through GetImage, writes them to the user's temp folder, then starts
    ''' the file by name from that folder. This leaves the operating system to choose the program
    ''' for the extension.
    ''' </summary>
    Private Sub OpenFileByOperatingSystem()
        If GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(GridEX1.CurrentRow) Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim ms As New MemoryStream
        With New ERP_DatabaseLayer.General.GN_Appendix
            Try
                Dim ID As Int64 = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D), Int64)
                ' The extension comes from the grid row, not from the stored bytes.
                Dim ext As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("FileExtension").Value, "")
                ms = .GetImage(ID)
                Dim dic_Temp As String = My.Computer.FileSystem.SpecialDirectories.Temp
                ' The FileExtension value is appended exactly as stored, so ".pdf" gives
                ' TmpFileName.pdf. Every open reuses this name and overwrites the previous temp
                ' file, and if that file is still locked, WriteAllBytes throws and the error is
                ' shown.
                Dim fileName As String = "TmpFileName" & ext
                File.WriteAllBytes(dic_Temp & "/" & fileName, ms.ToArray)

                Dim p As New Process
                p.StartInfo.WorkingDirectory = dic_Temp
                p.StartInfo.FileName = fileName
                p.Start()
            Catch ex As Exception
                WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
            Finally
            End Try
        End With
    End Sub

#Region "Settings"
    Private Sub LoadSettings()
        Try
            ' Style errors are swallowed so that a styling failure cannot stop the form from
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

#Region "SetUserAccess"

    Private Sub SetUserAccess()
    End Sub

#End Region

End Class
