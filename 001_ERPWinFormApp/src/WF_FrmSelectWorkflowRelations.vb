Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports Janus.Windows.GridEX

''' <summary>
''' فرم مدیریت جدول
''' </summary>
Public Class WF_FrmSelectWorkflowRelations

#Region "Variables & Properties"

    Private current_RowID As Int64 = -1
    Private dt_ As DataTable = New DataTable
    Public WF_Workflow_ID_ As Int64 = -1


    ''' <summary>
    ''' فرم بصورت تمام صفحه نمایش داده شود
    ''' نگهداری این مقدار در متغیر جهت گزارشگیری می باشد
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    ''' <summary>
    ''' فرم بصورت تمام صفحه نمایش داده شود
    ''' </summary>
    Property IsShowMaximized() As Boolean
        Get
            Return Me.IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            Me.IsShowMaximized_ = Value
        End Set
    End Property

    ''' <summary>
    ''' شرط جاری که روی فرم داده های گرید اثر می گذارد
    ''' </summary>
    Private WhereCondition_ As String
    Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal WhereCondition As String)
            WhereCondition_ = WhereCondition
        End Set
    End Property

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' --------------------------- ذخیره سازی تنظیمات فرم
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' --------------------------------- بررسی اینکه کدام کلید صفحه کلید فشار داده شده است
        Select Case (e.KeyCode)
            ' Escape first closes the advanced search panel, and only closes the form when that
            ' panel is already hidden.
            Case Keys.Escape
                ' --------------------------------------------- اگر گزینه جستجو پیشرفته نشان داده باشد آنرا مخفی کن در غیر اینصورت فرم را ببند
                If (ucWhere2.Visible = True) Then
                    ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            ' KeyPreview is set on the form, so these shortcuts reach it before the grid. Each
            ' shortcut runs only while its toolbar button is visible.
            Case Keys.Insert
                ' ----------------------------------------- اگر دکمه اضافه کردن قابل مشاهده است اضافه کردن را محقق کن
                If (UcGridToolBar1.btnNew_Visible = True) Then
                    UcGridToolBar1_Add_Click()
                End If

            Case Keys.F2
                ' ----------------------------------------- اگر دکمه ویرایش قابل مشاهده است ویرایش را محقق کن
                If (UcGridToolBar1.btnEdit_Visible = True) Then
                    UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3
                ' ----------------------------------------- اگر دکمه دیدن قابل مشاهده است دیدن را محقق کن
                If (UcGridToolBar1.btnView_Visible = True) Then
                    UcGridToolBar1_View_Click()
                End If

        End Select
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' --------------------- هدایت به ابتدا و انتهای گرید
        Select Case e.KeyCode
            Case Keys.Home
                ' MoveFirst and MoveLast are only called when the grid has rows.
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveFirst()
                End If

            Case Keys.End
                If (GridEX1.RowCount > 0) Then
                    GridEX1.MoveLast()
                End If
        End Select
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' -------------------------------------------- ویرایش رکورد
        UcGridToolBar1_Edit_Click()
    End Sub

    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click
        ' ------------------------------- نمایش فرم افزودن جدید
        ShowNewForm()
    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        ' -------------------------------- محقق کردن حذف رکورد انتخاب شده در گرید
        DeleteRecord()
    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        ' ------------------------------- نمایش فرم ویرایش
        ShowEditForm()
    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ' ------------------------------------ نمایش فرم مشاهده رکورد
        ShowViewForm()
    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' --------------------------------------------- عملیات جستجو
        ucWhere2.Visible = Not (ucWhere2.Visible)
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' ----------------------------------------- ذخیره شرط جستجوی کاربر
        WhereCondition_ = WhereClasue

        ' ----------------------------------------- پر کردن گرید
        Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' ----------------------------------------- ذخیره شرط جستجوی کاربر
        WhereCondition_ = WhereClasue

        ' ----------------------------------------- پر کردن گرید
        Fill_Grid()

        ' The advanced panel is hidden only after the grid has been refilled.
        ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ucWhere2.Visible = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            btnSelectAll.Enabled = False

            ' Every row index from 0 to RowCount - 1 is added to the selection. Any error is
            ' swallowed, and the button is always re-enabled.
            For i As Integer = 0 To GridEX1.RowCount - 1
                GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub


    Private Sub btnWorkflowGraph_Click(sender As Object, e As EventArgs) Handles btnWorkflowGraph.Click
        ' A workflow must be chosen first. The selector's ReturnId stays -1 until one is picked.
        If ucfWF_Workflow.ReturnId = -1 Then
            Exit Sub
        End If

        Dim objRel As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' The graph starts from the left node of the workflow's start relation. If no such row
        ' exists, -1 is passed to the graph form.
        Dim RowID_ As Int64 = objRel.Get_RowID_StartRelation(ucfWF_Workflow.ReturnId)
        Dim WorkflowName_ As String = ucfWF_Workflow.ReturnDesc
        ' This local dt_ hides the form's dt_ field, so the grid data and report table are not
        ' changed by opening the graph.
        Dim dt_ As DataTable = objRel.Select_By_RowID(RowID_)

        Dim WF_WorkflowFix_Function_ID_Left_ As Int64 = -1
        If dt_.Rows.Count > 0 Then
            WF_WorkflowFix_Function_ID_Left_ = Convert.ToInt64(GetNumericValue(dt_.Rows(0)("WF_WorkflowFix_Function_ID_Left"), -1))
        End If

        With New WF_WorkflowGraph()
            .WF_WorkflowFix_Function_ID_Left_ = WF_WorkflowFix_Function_ID_Left_
            .WorkflowName = WorkflowName_
            .Show()
            .Focus()
        End With
    End Sub


#End Region

#Region "Forrm Load Events"

    ''' <summary>
    ''' عملیات بارگیری اولیه فرم
    ''' </summary>
    Private Sub FormLoadEvents()
        '' --------------------------- اگر کاربر تنظیمات را بصورت تمام صفحه انتخاب کرده باشد نمایش بصورت تمام صفحه
        If (Me.IsShowMaximized_ = True) Then
            Me.WindowState = FormWindowState.Maximized
        End If

        'تنظیم نوار ابزار 
        With UcGridToolBar1
            ' Grid settings are kept per form and per user. For example, form name plus user 12
            ' gives the name followed by "12". Report definitions use only the form name, so all
            ' users share them.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString()
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With

        With ucfWF_Workflow
            .ConnectionString = PublicVariables.CnString
            Dim whereString As String = ""
            ' The workflow selector only offers workflows of the current company. For company 5
            ' this gives "(GN_Company_ID = 5) " followed by a line break.
            whereString = whereString & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString() & ") " & vbCrLf
            .WhereClause = whereString
            ' This preselects the workflow passed in by the caller. The default of -1 leaves the
            ' selector empty.
            .ID = WF_Workflow_ID_
        End With
        ' ------------------------- پر کردن گرید از داده های جدول
        WhereCondition_ = "and (1=1)"
        ' The first fill uses an always-true condition, so it is not narrowed by any search. It
        ' still depends on the workflow chosen above.
        Fill_Grid()

        ' ---------------------------- بارگیری گزینه های جستجو
        ucWhere1.UserControl_Load()
        ucWhere2.UserControl_Load()
        UcGridToolBar1.UserControl_Load()

        ' --------------------------------------------- دسترسی های کاربر روی فرم اعمال گردد
        SetUserAccess()

        ' --------------------------------------- بارگیری جزئیات فرم
        LoadSettings()
    End Sub

#End Region

#Region "Fill Grid and Total"

    Public Sub Fill_Grid()
        ' The focused RowID must be read before DataSource is replaced, because the Find below
        ' uses it to restore focus after the reload. A value of -1 leaves focus where the new data
        ' puts it.
        Me.Set_current_RowID()


        Dim WorkflowRel As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
        ' ReturnId is -1 while no workflow is chosen, and that value is passed through unchanged.
        ' WhereCondition_ holds the last search text from either search box.
        dt_ = WorkflowRel.Select_All(ucfWF_Workflow.ReturnId, WhereCondition_)
        GridEX1.DataSource = dt_

        ' ----------------------------------- تنظیم جدول فست رپورت
        SetFastReportDataTable()

        'رفتن به رکوردی که قبلا فوکوس روی ان بوده است
        GridEX1.Find(GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, current_RowID)
        ' -----------------------------------------
    End Sub

#End Region

#Region "Current Row ID"
    Private Sub Set_current_RowID()
        ' ---------------------------------------------------------- مقدار دهی مقدار اولیه
        Me.current_RowID = -1

        If Not (GridEX1.RowCount >= 0) Then
            Exit Sub
        End If

        If (IsNothing(GridEX1.CurrentRow) = True) Then
            Exit Sub
        End If

        If (GridEX1.CurrentRow.RowIndex < 0) Then
            Exit Sub
        End If

        ' --------------------------------------------------------- استخراج شناسه سطر جاری
        Me.current_RowID = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

#End Region

#Region "Fast Report DataTable"
    Private Sub SetFastReportDataTable()
        ' -------------------------------- تهیه کپی ار جدول برای گزارشگیری
        Dim dtFastReport As DataTable = dt_.Copy


        With dtFastReport.Columns
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("WF_Workflow_ID")
            .Remove("WF_WorkflowFix_Function_ID_Left")
            .Remove("WF_WorkflowFix_Function_ID_Right")
            .Remove("WF_Fix_AcceptCondition_ID")


            .Item("WF_Workflow_ID_N").Caption = "نام گردش کار"
            .Item("WF_WorkflowFix_Function_ID_Left_N").Caption = "نام نود سمت چپ"
            .Item("WF_Fix_Function_ID_Left_N").Caption = "نام کارکرد سمت چپ"
            .Item("WF_Fix_FunctionType_ID_Left_N").Caption = "نوع کارکرد سمت چپ"

            .Item("WF_WorkflowFix_Function_ID_Right_N").Caption = "نام نود سمت راست"
            .Item("WF_Fix_Function_ID_Right_N").Caption = "نام کارکرد سمت راست"
            .Item("WF_Fix_FunctionType_ID_Right_N").Caption = "نوع کارکرد سمت راست"


            .Item("WF_Workflow_ID_Right_N").Caption = "نام گردش کار سمت راست"
            .Item("WF_Fix_AcceptCondition_ID_N").Caption = "شرط پذیرش"


            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            ' ----------------------------------------- نمایش جزئیات ثبت تغییر رکورد
            .Remove("InsertedBy")
            .Remove("UpdatedBy")

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

            .Remove("UniqueIdentifierValue")
        End With

        '----------------------------------------Report---------------------------------
        UcGridToolBar1.DataTableFastReport = dtFastReport
        '----------------------------------------Chart---------------------------------
        UcGridToolBar1.DataTableChart = dtFastReport
    End Sub
#End Region

#Region "Add New Record"
    Private Sub ShowNewForm()
        ' ----------------------------------------------- آیا دسترسی لازم را دارد؟
        If (ERP_DatabaseLayer.General.Functions.IsAccess(41003, True)) = False Then
            Exit Sub
        End If

        ' A new relation needs a workflow to belong to. Edit and view pass only the RowID of the
        ' current row.
        If ucfWF_Workflow.ReturnId = -1 Then
            Msg.Err("گردش کاری انتخاب نشده است", "خطا")
            Exit Sub
        End If

        '' ------------------------------------------ بارگیری فرم
        With New WF_FrmNewWorkflowRelations()
            ' Fill_Grid is Public, so a form holding this reference can reload the list.
            .CalledForm_ = Me
            .WF_Workflow_ID_ = ucfWF_Workflow.ReturnId
            .Show()
        End With
    End Sub
#End Region

#Region "Edit Selected Record"
    Private Sub ShowEditForm()
        ' ----------------------------------------------- آیا دسترسی لازم را دارد؟
        If (ERP_DatabaseLayer.General.Functions.IsAccess(42003, True)) = False Then
            Exit Sub
        End If

        ' ------------------------------------ اگر تعداد سطرهای شیت صفر باشد نمایش فرم ویرایش را محقق نکن
        If (GridEX1.RowCount = 0) Then Exit Sub

        ' -------------------------------------------------------- اگر سطر جاری وجود نداشته باشد
        If (GridEX1.CurrentRow Is Nothing) Then Exit Sub

        ' -------------------------------------------------------- اگر شماره سطر منفی باشد
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub

        ' --------------------------------------------------- نمایش فرم ویرایش اطلاعات
        With New WF_FrmNewWorkflowRelations()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.EditMode
            ' If the RowID cell is empty, the edit form receives -1.
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

#End Region

#Region "View Selected Record"
    Private Sub ShowViewForm()


        ' ------------------------------------ اگر تعداد سطرهای شیت صفر باشد نمایش فرم مشاهده را محقق نکن
        If (GridEX1.RowCount = 0) Then Exit Sub

        ' -------------------------------------------------------- اگر سطر جاری وجود نداشته باشد
        If (GridEX1.CurrentRow Is Nothing) Then Exit Sub

        ' -------------------------------------------------------- اگر شماره سطر منفی باشد
        If (GridEX1.CurrentRow.RowIndex < 0) Then Exit Sub

        ' --------------------------------------------------- نمایش فرم مشاهده اطلاعات
        With New WF_FrmNewWorkflowRelations()
            .CalledForm_ = Me
            .FormMode_ = Enums.FrmNewEditModes.ViewMode
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub
#End Region

#Region "Del Selected Record"
    Private Sub DeleteRecord()
        ' ----------------------------------------------- آیا دسترسی لازم را دارد؟
        If (ERP_DatabaseLayer.General.Functions.IsAccess(43003, True)) = False Then
            Exit Sub
        End If

        ' -------------------------------------- بدست آوردن شماره رکورد انتخاب شده در گرید
        Dim CountSelected As Int32 = GridEX1.SelectedItems.Count

        ' ------------------------------------- آیا کاربر سطر را برای حذف انتخاب کرده است؟
        If (CountSelected = 0) Then
            Exit Sub
        End If

        ' ------------------------------------------ پیغام تائید حذف از کاربر
        If (Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف") = MsgBoxResult.No) Then Exit Sub

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DelCount As Int32 = 0
        Dim IsError As Boolean = False

        ' Open is outside the Try, so a connection error leaves this method before the progress
        ' bar is shown.
        Cn.Open()

        Dim Tran As SqlClient.SqlTransaction = Cn.BeginTransaction()
        ' All deletes share one transaction on one connection. A commit happens only after every
        ' selected row was deleted, so one failed row leaves the whole batch uncommitted.
        With New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations(Tran, Cn)
            With ProgressBarItem1
                .Visible = True
                ' The bar takes one step per selected row. For example, 4 selected rows means a
                ' maximum of 4, and the value reaches 4 only if all deletes succeed.
                .Maximum = CountSelected
                .Minimum = 0
                .Value = 0
            End With

            Try
                For Each ItemIndex As GridEXSelectedItem In GridEX1.SelectedItems
                    Dim RowID As Int64 = GetNumericValue(ItemIndex.GetRow().Cells("RowID").Value, -1)

                    If .Delete_(GetNumericValue(RowID, -1)) Then
                        DelCount += 1
                    Else
                        IsError = True
                        ' Focus moves to the row whose delete returned False, so the user can see
                        ' which record stopped the batch.
                        GridEX1.MoveTo(ItemIndex.GetRow())
                        ' Exit Try skips the Commit below but still runs Finally. Closing a
                        ' SqlConnection with an open transaction rolls that transaction back.
                        Exit Try
                    End If

                    ProgressBarItem1.Value += 1
                    Bar1.Refresh()
                    ' This lets the bar and toolbar repaint between deletes. Other queued UI
                    ' events can also run at this point.
                    My.Application.DoEvents()
                Next

                ' -------------------------------------------------- تائید تراکنش
                Tran.Commit()

            Catch ex As Exception
                IsError = True
                Msg.Err(ex.Message, "خطا")
            Finally
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

                ' The grid is reloaded and the count is shown only when no delete returned False
                ' and at least one delete ran.
                If IsError = False Then
                    If (DelCount > 0) Then
                        ' ------------------------------------------ پر نمودن گرید با داده های بانک
                        Fill_Grid()

                        ' ------------------------------- نمایش پیغام حذف انجام شده
                        Msg.Info("تعداد " & DelCount.ToString() & " رکورد حذف گردید ")
                    End If
                End If

                ' The progress bar is hidden on every path out of the loop, whether the batch
                ' finished, stopped on a failed row or threw.
                ProgressBarItem1.Visible = False
            End Try
        End With
    End Sub
#End Region

#Region "Load Form Settings"

    Private Sub LoadSettings()
        Try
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

#Region "Set User Access"
    Private Sub SetUserAccess()

    End Sub

#End Region


End Class
