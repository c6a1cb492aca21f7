' A toolbar user control that drives a Janus GridEX supplied by the host form and keeps that
' grid's layout in the database. The host assigns Grid_EX, OwenerForm, ConnectionString, UniqName
' and the DataTable properties, then calls UserControl_Load to restore the saved layout. New,
' Edit, Delete, Search and View do no work of their own: they raise argument-less events for the
' host, and Edit, Delete and View raise theirs only when the grid has a current data row. The
' other buttons act directly on the grid or open forms. The grid buttons switch views, export,
' print-preview, and save or delete the layout through WelmeviaLibrary.JanusGridEX, keyed by
' UniqName. The report and chart buttons open separate forms fed from the host's DataTables.
Imports System.Windows.Forms
Imports WelmeviaLibrary
Imports Janus
Imports Janus.Windows.GridEX

''' <summary>
''' The designer toolbox icon is taken from an embedded resource named ucGridToolBar.bmp that sits
''' beside this type.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ucGridToolBar), "ucGridToolBar.bmp")> _
Public Class ucGridToolBar

#Region "Variables"

    ''' <summary>
    ''' This is the grid that every grid button acts on. Edit, Delete and View check it for Nothing,
    ''' while the other handlers read it directly, so the host assigns it before the toolbar is
    ''' used.
    ''' </summary>
    Private Grid_EX_ As Janus.Windows.GridEX.GridEX
    ''' <summary>
    ''' UniqName_ keys the saved grid layout for the save, delete and load calls. UniqNameReport_ is
    ''' passed only to the fast-report form as its UniqName.
    ''' </summary>
    Private UniqName_, UniqNameReport_ As String
    ''' <summary>
    ''' The Exit button closes this form, and the print preview copies its position and size. The
    ''' field chooser also receives it, through the OwenerForm property, as its owner.
    ''' </summary>
    Private OwenerFormValue As Form
    Private ConnectionStringValue As String
    Private DataTableFastReport_ As DataTable
    ''' <summary>
    ''' This field is optional: while it is Nothing, the fast-report form is opened without any
    ''' ReportParameters_ view.
    ''' </summary>
    Private DataTableFastReportParams_ As DataTable = Nothing
    Private DataTableChart_ As DataTable

    ''' <summary>
    ''' These flags default to True, matching the designer's visible buttons. Each getter returns
    ''' the flag, while each setter also pushes the value to the button itself.
    ''' </summary>
    Private btnNew_Visible_ As Boolean = True
    Private btnEdit_Visible_ As Boolean = True
    Private btnView_Visible_ As Boolean = True
    Private btnDelete_Visible_ As Boolean = True
    Private btnSearch_Visible_ As Boolean = True
    Private btnGridSettings_Visible_ As Boolean = True
    Private btnSaveXls_Visible_ As Boolean = True
    Private btnPrintGrid_Visible_ As Boolean = True
    Private btnFastReports_Visible_ As Boolean = True
    Private btnChart_Visible_ As Boolean = True
    Private btnExit_Visible_ As Boolean = True

    ''' <summary>
    ''' Each image getter first reloads its field from the button's current Image. The value
    ''' returned therefore reflects the button, even if the image was changed without going through
    ''' the property.
    ''' </summary>
    Private btnNewImage_, btnEditImage_, btnDeleteImage_, btnViewImage_ As Image
    Private btnSearchImage_, btnGridSettingsImage_, btnSaveXLSImage_ As Image
    Private btnChartImage_, btnPrintGridImage_, btnFastReportsImage_ As Image
    Private btnExitImage_ As Image

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This call must come after InitializeComponent. The skin code assigns through the image
        ' properties, which write to the button objects the designer creates.
        Set_ActiveSkin()
    End Sub

#Region "SetSkin"

    ''' <summary>
    ''' Chooses the button image set from the active skin name. DefaultSkin keeps the designer
    ''' images, and a skin name with no Case also changes nothing. An exception is swallowed, so
    ''' buttons assigned before the failing resource keep their new images and the rest keep the
    ''' designer ones.
    ''' </summary>
    Sub Set_ActiveSkin()
        Try
            Select Case Skin.DefaultSkin.ActiveSkinName
                Case Skin.DefaultSkin.SkinName.DefaultSkin
                Case Skin.DefaultSkin.SkinName.ChortkehSkin
                    btnNewImage = My.Resources.ChortkehSkin_btnNewImage
                    btnEditImage = My.Resources.ChortkehSkin_btnEditImage
                    btnDeleteImage = My.Resources.ChortkehSkin_btnDeleteImage
                    btnViewImage = My.Resources.ChortkehSkin_btnViewImage
                    btnSearchImage = My.Resources.ChortkehSkin_btnSearchImage
                    btnGridSettingsImage = My.Resources.ChortkehSkin_btnGridSettingImage
                    btnSaveXLSImage = My.Resources.ChortkehSkin_btnSaveXLSImage
                    btnChartImage = My.Resources.ChortkehSkin_btnChartImage
                    btnPrintGridImage = My.Resources.ChortkehSkin_btnPrintGridImage
                    btnFastReportsImage = My.Resources.ChortkehSkin_btnFastReportImage
                    btnExitImage = My.Resources.ChortkehSkin_btnExitImage

            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "properties"

    Public Property Grid_EX() As Janus.Windows.GridEX.GridEX
        Get
            Return Grid_EX_
        End Get
        Set(ByVal Value As Janus.Windows.GridEX.GridEX)
            Grid_EX_ = Value
        End Set
    End Property

    Public Property UniqName() As String
        Get
            Return UniqName_
        End Get
        Set(ByVal Value As String)
            UniqName_ = Value
        End Set
    End Property

    Public Property UniqNameReport() As String
        Get
            Return UniqNameReport_
        End Get
        Set(ByVal Value As String)
            UniqNameReport_ = Value
        End Set
    End Property

    Public Property OwenerForm() As Form
        Get
            Return OwenerFormValue
        End Get
        Set(ByVal Value As Form)
            OwenerFormValue = Value
        End Set
    End Property

    Public Property CurrentLanguage As Enums.Language
    Public Property ConnectionString() As String
        Get
            Return ConnectionStringValue
        End Get
        Set(ByVal Value As String)
            ConnectionStringValue = Value
        End Set
    End Property

    Public Property DataTableFastReport() As DataTable
        Get
            Return DataTableFastReport_
        End Get
        Set(ByVal Value As DataTable)
            DataTableFastReport_ = Value
        End Set
    End Property

    Public Property DataTableFastReportParams() As DataTable
        Get
            Return DataTableFastReportParams_
        End Get
        Set(ByVal Value As DataTable)
            DataTableFastReportParams_ = Value
        End Set
    End Property

    Public Property DataTableChart() As DataTable
        Get
            Return DataTableChart_
        End Get
        Set(ByVal Value As DataTable)
            DataTableChart_ = Value
        End Set
    End Property

    Public Property btnNew_Visible() As Boolean
        Get

            Return btnNew_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnNew_Visible_ = Value
            ' The button is refreshed and then the whole toolbar is refreshed, so a visibility
            ' change shows at once in the running form and in the designer.
            btnNew.Visible = btnNew_Visible_
            btnNew.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnEdit_Visible() As Boolean
        Get

            Return btnEdit_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnEdit_Visible_ = Value
            btnEdit.Visible = btnEdit_Visible_
            btnEdit.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnView_Visible() As Boolean
        Get

            Return btnView_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnView_Visible_ = Value
            btnView.Visible = btnView_Visible_
            btnView.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnDelete_Visible() As Boolean
        Get

            Return btnDelete_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnDelete_Visible_ = Value
            btnDelete.Visible = btnDelete_Visible_
            btnDelete.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnSearch_Visible() As Boolean
        Get

            Return btnSearch_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnSearch_Visible_ = Value
            btnSearch.Visible = btnSearch_Visible_
            btnSearch.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnGridSettings_Visible() As Boolean
        Get

            Return btnGridSettings_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnGridSettings_Visible_ = Value
            btnGridSettings.Visible = btnGridSettings_Visible_
            btnGridSettings.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnSaveXls_Visible() As Boolean
        Get

            Return btnSaveXls_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnSaveXls_Visible_ = Value
            btnSaveXLS.Visible = btnSaveXls_Visible_
            btnSaveXLS.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnPrintGrid_Visible() As Boolean
        Get

            Return btnPrintGrid_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnPrintGrid_Visible_ = Value
            btnPrintGrid.Visible = btnPrintGrid_Visible_
            btnPrintGrid.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnFastReports_Visible() As Boolean
        Get

            Return btnFastReports_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnFastReports_Visible_ = Value
            btnFastReports.Visible = btnFastReports_Visible_
            btnFastReports.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnChart_Visible() As Boolean
        Get

            Return btnChart_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnChart_Visible_ = Value
            btnChart.Visible = btnChart_Visible_
            btnChart.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnExit_Visible() As Boolean
        Get

            Return btnExit_Visible_

        End Get
        Set(ByVal Value As Boolean)

            btnExit_Visible_ = Value
            btnExit.Visible = btnExit_Visible_
            btnExit.Refresh()
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnNewImage() As Image
        Get
            btnNewImage_ = btnNew.Image
            Return btnNewImage_
        End Get
        Set(ByVal Value As Image)

            btnNewImage_ = Value
            ' The setter writes the field and the button together, so a later get returns this
            ' image until the button's image is changed elsewhere.
            btnNew.Image = btnNewImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnEditImage() As Image
        Get
            btnEditImage_ = btnEdit.Image
            Return btnEditImage_
        End Get
        Set(ByVal Value As Image)

            btnEditImage_ = Value
            btnEdit.Image = btnEditImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnDeleteImage() As Image
        Get
            btnDeleteImage_ = btnDelete.Image
            Return btnDeleteImage_
        End Get
        Set(ByVal Value As Image)

            btnDeleteImage_ = Value
            btnDelete.Image = btnDeleteImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnViewImage() As Image
        Get
            btnViewImage_ = btnView.Image
            Return btnViewImage_
        End Get
        Set(ByVal Value As Image)

            btnViewImage_ = Value
            btnView.Image = btnViewImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnSearchImage() As Image
        Get
            btnSearchImage_ = btnSearch.Image
            Return btnSearchImage_
        End Get
        Set(ByVal Value As Image)

            btnSearchImage_ = Value
            btnSearch.Image = btnSearchImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnGridSettingsImage() As Image
        Get
            btnGridSettingsImage_ = btnGridSettings.Image
            Return btnGridSettingsImage_
        End Get
        Set(ByVal Value As Image)

            btnGridSettingsImage_ = Value
            btnGridSettings.Image = btnGridSettingsImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnSaveXLSImage() As Image
        Get
            btnSaveXLSImage_ = btnSaveXLS.Image
            Return btnSaveXLSImage_
        End Get
        Set(ByVal Value As Image)

            btnSaveXLSImage_ = Value
            btnSaveXLS.Image = btnSaveXLSImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnChartImage() As Image
        Get
            btnChartImage_ = btnChart.Image
            Return btnChartImage_
        End Get
        Set(ByVal Value As Image)

            btnChartImage_ = Value
            btnChart.Image = btnChartImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnPrintGridImage() As Image
        Get
            btnPrintGridImage_ = btnPrintGrid.Image
            Return btnPrintGridImage_
        End Get
        Set(ByVal Value As Image)

            btnPrintGridImage_ = Value
            btnPrintGrid.Image = btnPrintGridImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnFastReportsImage() As Image
        Get
            btnFastReportsImage_ = btnFastReports.Image
            Return btnFastReportsImage_
        End Get
        Set(ByVal Value As Image)

            btnFastReportsImage_ = Value
            btnFastReports.Image = btnFastReportsImage_
            ToolBar.Refresh()

        End Set
    End Property

    Public Property btnExitImage() As Image
        Get
            btnExitImage_ = btnExit.Image
            Return btnExitImage_
        End Get
        Set(ByVal Value As Image)

            btnExitImage_ = Value
            btnExit.Image = btnExitImage_
            ToolBar.Refresh()

        End Set
    End Property

#End Region

#Region "events"

    ''' <summary>
    ''' The events carry no arguments, so handlers read whatever they need, such as CurrentRow, from
    ''' their own reference to the grid.
    ''' </summary>
    Public Event Add_Click()
    Public Event Edit_Click()
    Public Event Delete_Click()
    Public Event Search_Click()
    Public Event View_Click()

#End Region

#Region "general buttons"

    Private Sub btnGridSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridSettings.Click
        ' Sets Expanded to True on every click; nothing in this control sets it back to False.
        btnGridSettings.Expanded = True

    End Sub

    Private Sub btnSingleCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSingleCard.Click
        ' The three view buttons only assign GridEX.View and keep no state of their own, so the
        ' grid's current view is always the last one chosen.
        Grid_EX_.View = Janus.Windows.GridEX.View.SingleCard
    End Sub

    Private Sub btnCardView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCardView.Click
        Grid_EX_.View = Janus.Windows.GridEX.View.CardView
    End Sub

    Private Sub btnGridView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridView.Click
        Grid_EX_.View = Janus.Windows.GridEX.View.TableView
    End Sub

    Private Sub btnGridEXGroupByBoxVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridEXGroupByBoxVisible.Click
        ' The check mark is flipped first and then copied to the grid, so the grid follows the
        ' button rather than its own previous value. For example, if Checked starts False while
        ' the group box is already visible, the first click sets Checked True and the box stays
        ' visible; the second click hides it.
        btnGridEXGroupByBoxVisible.Checked = Not btnGridEXGroupByBoxVisible.Checked
        Grid_EX_.GroupByBoxVisible = btnGridEXGroupByBoxVisible.Checked

    End Sub

    Private Sub btnSaveXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveXLS.Click
        ' Export is delegated entirely to the library, which receives the grid as it is shown,
        ' including its current view and columns.
        WelmeviaLibrary.JanusGridEX.Save_In_XLS(Grid_EX_)
    End Sub

    Private Sub btnPrintGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintGrid.Click
        Try
            ' An empty grid opens no preview at all. Returning before the document is created also
            ' avoids showing a blank page.
            If Grid_EX_.RowCount = 0 Then Exit Sub
            ' Both Using blocks dispose the print document and the dialog once ShowDialog returns,
            ' so each click builds them fresh.
            Using Doc As New GridEXPrintDocument

            With Doc
                .DocumentName = "GridEX Printed Document"
                .FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
                .GridEX = Grid_EX_
            End With

            ' The GridEXPrintDocument is a System.Drawing.Printing.PrintDocument and can be used anywhere a PrintDocument is used.
            Using PrintPreviewDlg As New PrintPreviewDialog
            PrintPreviewDlg.Document = Doc
            ' The preview opens over the owner form at the same position and size. If
            ' OwenerFormValue is Nothing, the exception lands in the Catch and is reported through
            ' Msg.Err.
            PrintPreviewDlg.SetBounds(OwenerFormValue.Left, _
                                      OwenerFormValue.Top, _
                                      OwenerFormValue.Width, _
                                      OwenerFormValue.Height)
            PrintPreviewDlg.ShowDialog()
            End Using
            End Using

        Catch Ex As Exception
            Msg.Err(Ex.Message, "خطا")
        End Try

    End Sub

    Private Sub btnShowFieldChooser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowFieldChooser.Click
        ' The OwenerForm property is passed as the owner of the chooser dialog, together with its
        ' caption text.
        Grid_EX_.ShowFieldChooser(OwenerForm, "نمایش ستونهای مخفی")

    End Sub

    Private Sub btnGridEXFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridEXFont.Click
        JanusGridEX.Change_GridEX_Font(Grid_EX_)
    End Sub

    Private Sub btnGridExAutoResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridExAutoResize.Click
        ' Each click inverts ColumnAutoResize, so two clicks return the grid to its starting
        ' state.
        Grid_EX_.ColumnAutoResize = Not Grid_EX_.ColumnAutoResize
    End Sub

    Private Sub btnGridExAutoResize_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridExAutoResize_2.Click
        JanusGridEX.Ghange_WordRap_MaxLine(Grid_EX_)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' This closes the owner form, not just the control, so any close handling on that form
        ' runs as usual.
        OwenerFormValue.Close()
    End Sub

    Private Sub btnSaveGridStructure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveGridStructure.Click

        ' Only an explicit No cancels; MsgBoxRight right-aligns the right-to-left prompt text.
        If MsgBox("آیا وضعیت فعلی نمایش شبکه داده را ذخیره می نمایید", _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight, _
                  "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Structure and properties are stored as two separate records under the same UniqName_.
        ' UserControl_Load reads both back, so the two sides must use the same key.
        JanusGridEX.Save_GridStructure(ConnectionStringValue, UniqName_, Grid_EX_)
        JanusGridEX.Save_Properties(ConnectionStringValue, UniqName_, Grid_EX_)

        Msg.Info("تغییرات با موفقیت انجام یافت")

    End Sub

    Private Sub btnDeleteGridStructure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteGridStructure.Click
        If MsgBox("آیا وضعیت نمایش شبکه داده را به حالت پیش فرض برمی گردانید", _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight, _
                  "تایید عملیات") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Both saved records for UniqName_ are removed, but the grid on screen keeps its current
        ' layout. The message therefore asks the user to close the form before the change shows.
        WelmeviaLibrary.JanusGridEX.Delete_OneSchema(ConnectionStringValue, UniqName_)
        WelmeviaLibrary.JanusGridEX.Delete_OneSchemaProperties(ConnectionStringValue, UniqName_)
        Msg.Info("تغییرات با موفقیت انجام یافت" & vbCrLf & vbCrLf & "جهت اعمال تغییرات فرم را یکبار ببندید")

    End Sub

#End Region

#Region "buttons"

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        RaiseEvent Add_Click()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' The four checks run in this order so that CurrentRow is known not to be Nothing before
        ' RowIndex is read. Any failed check ends the click silently, without raising Edit_Click.
        If Grid_EX_ Is Nothing Then Exit Sub
        If Grid_EX_.RowCount = 0 Then Exit Sub
        If Grid_EX_.CurrentRow Is Nothing Then Exit Sub
        If Grid_EX_.CurrentRow.RowIndex < 0 Then Exit Sub
        RaiseEvent Edit_Click()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Delete_Click uses the same guards as Edit, so the host's handler can assume the grid has
        ' a current row with RowIndex zero or above.
        If Grid_EX_ Is Nothing Then Exit Sub
        If Grid_EX_.RowCount = 0 Then Exit Sub
        If Grid_EX_.CurrentRow Is Nothing Then Exit Sub
        If Grid_EX_.CurrentRow.RowIndex < 0 Then Exit Sub
        RaiseEvent Delete_Click()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Search is raised unconditionally, with no grid checks, so it also works on an empty
        ' grid.
        RaiseEvent Search_Click()

    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView.Click
        ' View_Click is raised only under the same current-row guards as Edit and Delete.
        If Grid_EX_ Is Nothing Then Exit Sub
        If Grid_EX_.RowCount = 0 Then Exit Sub
        If Grid_EX_.CurrentRow Is Nothing Then Exit Sub
        If Grid_EX_.CurrentRow.RowIndex < 0 Then Exit Sub
        RaiseEvent View_Click()

    End Sub

    Private Sub btnFastReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFastReports.Click
        ' The row check looks at the grid, but the report data comes from DataTableFastReport_.
        ' That table is read without a Nothing check, so the host sets it whenever this button is
        ' visible.
        If Grid_EX_.RowCount = 0 Then Exit Sub
        Dim frm As New FrmTblFastReports

        With frm
            .UniqName = UniqNameReport_
            .ConnectionString = ConnectionStringValue
            ' The report receives the table's DefaultView, so any sort or row filter set on that
            ' view carries over into the report.
            .ReportData_ = DataTableFastReport_.DefaultView

            If Not IsNothing(DataTableFastReportParams_) Then .ReportParameters_ = DataTableFastReportParams_.DefaultView
            .isShowMaximized = False

            .LoadSkin()
            ' The form is shown modeless and is not maximized, so the toolbar stays usable and
            ' repeated clicks open more report windows.
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChart.Click
        ' Unlike the report button, this handler checks the chart table rather than the grid's
        ' rows, so a table with no rows still opens the form.
        If DataTableChart_ Is Nothing Then Exit Sub
        Dim Frm As New FrmSummorizeDataTable
        With Frm
            ' DefaultView.ToTable copies the view's rows into a new DataTable. The chart form
            ' therefore works on a snapshot, and later edits to DataTableChart_ do not reach an
            ' already open window.
            .DataTable_ = DataTableChart_.DefaultView.ToTable
            .Show()
            .Focus()
        End With

    End Sub

#End Region

    ''' <summary>
    ''' The host calls this method after Grid_EX, ConnectionString and UniqName are assigned,
    ''' because all three are passed straight to the library. Properties are applied first and
    ''' structure second, the reverse of the order in which the save button writes them.
    ''' </summary>
    Public Sub UserControl_Load()
        JanusGridEX.GridProperties_From_DataBase(ConnectionStringValue, UniqName_, Grid_EX_)
        JanusGridEX.GridStructure_From_DataBase(ConnectionStringValue, UniqName_, Grid_EX_)
    End Sub

End Class
