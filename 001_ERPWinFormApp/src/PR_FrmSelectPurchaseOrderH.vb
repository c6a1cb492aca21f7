' Lists purchase orders in a grid, lets the user filter them and opens, deletes or attaches files
' to the chosen orders. Every refresh goes through Fill_Grid. It reads the vendor and supplier
' picks, the date or document-number range and WhereCondition_, then queries
' PR_PurchaseOrderH.Select_All. It rebinds the grid and rebuilds the report tables from the
' result. The private person IDs and WhereCondition_ are filter state shared by the picker
' buttons, the search panels and Fill_Grid. Edit, view and delete all act on the grid's current or
' selected rows by their RowID cell.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.General

Public Class PR_FrmSelectPurchaseOrderH

#Region "Variables"

    ''' <summary>
    ''' RowID of the row that was current before a refresh, so Fill_Grid can select the same order
    ''' again; -1 means no row was current.
    ''' </summary>
    Private current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest Select_All result. It is bound to the grid and is the source that
    ''' SetFastReportDataTable copies for reports and charts.
    ''' </summary>
    Private dt_ As New DataTable
    ''' <summary>
    ''' Chosen vendor and supplier IDs passed to Select_All. Both start at -1, and the Remove
    ''' buttons set them back to -1, clearing the pick and its text boxes together.
    ''' </summary>
    Private GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 = -1
    Private GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 = -1

#End Region

#Region "Properties"


    ''' <summary>
    ''' در صورتی که ترو باشد فرم تمام صفحه نمایش داده می شود
    ''' </summary>    
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal Value As Boolean)
            IsShowMaximized_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Read only in FormLoadEvents, so it must be set before the form is shown to have any effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True


    ''' <summary>
    ''' شرایط جستجو جهت نمایش داده ها
    ''' </summary>    
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal Value As String)
            WhereCondition_ = Value
        End Set
    End Property
    ''' <summary>
    ''' A value set before the form loads is overwritten, because FormLoadEvents assigns "and (1=1)"
    ''' here, a condition that holds for every row. Afterwards only the two search controls change
    ''' it.
    ''' </summary>
    Private WhereCondition_ As String

#End Region

#Region "Form Event"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The close handler's only work is this call.
        SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                ' Escape closes in two steps: the first press hides an open search panel, and only
                ' a press with the panel hidden closes the form.
                If Me.ucWhere2.Visible = True Then
                    Me.ucWhere2.Visible = False
                Else
                    Me.Close()
                End If

            Case Keys.Insert

            Case Keys.F2

                ' F2 and F3 are tied to the toolbar's visible buttons, so a hidden button also
                ' disables its shortcut.
                If Me.UcGridToolBar1.btnEdit_Visible = True Then
                    Me.UcGridToolBar1_Edit_Click()
                End If

            Case Keys.F3

                If Me.UcGridToolBar1.btnView_Visible = True Then
                    Me.UcGridToolBar1_View_Click()
                End If
        End Select

    End Sub

#End Region

#Region "Controle Events"

    ''' <summary>
    ''' کنترل کیبورد روی گرید
    ''' </summary>    
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Home
                ' Guarded by RowCount so Home or End on an empty grid does nothing.
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveFirst()
                End If

            Case Windows.Forms.Keys.End
                If Me.GridEX1.RowCount > 0 Then
                    Me.GridEX1.MoveLast()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' دو بار کلیک روی سطرهای گرید
    ''' </summary>    
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick

        ' Double-click goes through the same handler as the Edit button, so it is subject to the
        ' same permission and lock checks in ShowEditForm.
        Me.UcGridToolBar1_Edit_Click()

    End Sub

    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click

        Me.DeleteRecord()

    End Sub

    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click

        Me.ShowEditForm()

    End Sub

    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click

        Me.ShowViewForm()

    End Sub

    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' ucWhere2 works as an overlay toggled by the Search button; BringToFront keeps it above
        ' the grid when it is shown.
        Me.ucWhere2.Visible = Not Me.ucWhere2.Visible
        Me.ucWhere2.BringToFront()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        'فیلتر کردن اطلاعات
        Me.WhereCondition_ = WhereClasue
        ' ucWhere1 stays on the form and only refilters. ucWhere2 below also hides itself after a
        ' search.
        Me.Fill_Grid()
    End Sub

    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        'فیلتر کردن اطلاعات
        Me.WhereCondition_ = WhereClasue
        Me.Fill_Grid()
        Me.ucWhere2.Visible = False
    End Sub

    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click

        'فرم تنظیم فیلدها را می بندد
        Me.ucWhere2.Visible = False

    End Sub
 
    ''' <summary>
    ''' One handler serves both radio buttons and the filter checkbox. It disables every range
    ''' input, then enables only the pair that matches the checked option, and only while the
    ''' checkbox is ticked. Example: checkbox on and optDocNo checked, so only the document-number
    ''' boxes are enabled and txtDocNo1 gets focus.
    ''' </summary>
    Private Sub optFDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFDate.CheckedChanged, optDocNo.CheckedChanged, chkFilter_FDateOrDocNo.CheckedChanged

        Me.UcFarsiDate1.Enabled = False
        Me.UcFarsiDate2.Enabled = False

        Me.txtDocNo1.Enabled = False
        Me.txtDocNo2.Enabled = False

        Me.lblDocNo1.Enabled = False
        Me.lblDocNo2.Enabled = False

        Me.lblFDate1.Enabled = False
        Me.lblFDate2.Enabled = False

        If Me.optFDate.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then

            Me.UcFarsiDate1.Enabled = True
            Me.UcFarsiDate2.Enabled = True

            Me.lblFDate1.Enabled = True
            Me.lblFDate2.Enabled = True

            Me.UcFarsiDate1.Focus()

        ElseIf Me.optDocNo.Checked = True And Me.chkFilter_FDateOrDocNo.Checked = True Then

            Me.txtDocNo1.Enabled = True
            Me.txtDocNo2.Enabled = True

            Me.lblDocNo1.Enabled = True
            Me.lblDocNo2.Enabled = True

            Me.txtDocNo1.Focus()

        End If

    End Sub

    Private Sub btnGN_Appendix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGN_Appendix.Click

        ' These three guards make sure a real current row exists before its cells are read.
        If Me.GridEX1.RowCount = 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return

        ' شماره سفارش
        Dim PR_PurchaseOrderH_ID As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)

        ' شماره سند برگزیده
        Dim DocNo_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Me.GridEX1.CurrentRow.Cells("DocNo").Value, "")

        ' The attachment form opens non-modally and is told the appendix type, the order's RowID
        ' and a caption containing its DocNo.
        Dim frm As New GN_FrmSelectAppendix
        With frm
            .IsShowMaximized = False
            .GN_Fix_AppendixType_ID_ = ERP_Common.Enums.GN_Fix_AppendixType.Purchase_OrderH
            .DocumentID_ = PR_PurchaseOrderH_ID
            .DocumentInfo_ = "ضمائم مربوط به سفارش خرید به شماره : " & DocNo_
            .Show()
            .Focus()
        End With

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectAll.Click
        Try

            Me.btnSelectAll.Enabled = False
            ' Selects every grid row by index so DeleteRecord can act on all of them. The button
            ' is disabled during the loop and re-enabled in Finally even if adding fails.
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                Me.GridEX1.SelectedItems.Add(i)
            Next

        Catch ex As Exception
        Finally
            Me.btnSelectAll.Enabled = True
        End Try
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Vendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Vendor.Click
        Try

            ' A modal person picker limited to the vendor person type. Only when the user confirms
            ' a selection are the ID stored and its code and name looked up for the two read-only
            ' text boxes. Cancelling leaves the previous pick unchanged.
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Vendor
                .ShowDialog()
                If .IsSelected = True Then
                    Me.GN_Person_GN_Fix_PersonType_ID_Vendor_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = obj.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    Me.txtGN_Person_ID_N_Vendor.Text = obj.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_)
                End If
            End With
            End Using

        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Vendor.Click
        Me.GN_Person_GN_Fix_PersonType_ID_Vendor_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text = ""
        Me.txtGN_Person_ID_N_Vendor.Text = ""
    End Sub

    Private Sub btnSelect_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect_GN_Person_GN_Fix_PersonType_Supplier.Click
        Try

            ' Same flow as the vendor picker, but limited to the supplier person type and writing
            ' into the supplier fields.
            Using frm As New GN_FrmReturnPerson_PersonType
            With frm
                .GN_Fix_PersonType_ID_ = Enums.GN_Fix_PersonType.Supplier
                .ShowDialog()
                If .IsSelected = True Then
                    Me.GN_Person_GN_Fix_PersonType_ID_Supplier_ = .ReturnRowID
                    Dim obj As New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType
                    Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = obj.Get_RowCode(Me.GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    Me.txtGN_Person_ID_N_Supplier.Text = obj.Get_GN_Person_ID_N(Me.GN_Person_GN_Fix_PersonType_ID_Supplier_)
                End If
            End With
            End Using

        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnRemove_GN_Person_GN_Fix_PersonType_Supplier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove_GN_Person_GN_Fix_PersonType_Supplier.Click
        Me.GN_Person_GN_Fix_PersonType_ID_Supplier_ = -1
        Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text = ""
        Me.txtGN_Person_ID_N_Supplier.Text = ""
    End Sub

#End Region

#Region "Methodes"

    ''' <summary>
    ''' آماده سازی و آغاز فرم
    ''' </summary>    
    Private Sub FormLoadEvents()

        ' The toolbar gets a per-user unique name, the form name plus the current user's RowID,
        ' while the report name is per form only.
        If Me.IsShowMaximized_ = True Then Me.WindowState = FormWindowState.Maximized

        With Me.UcGridToolBar1
            .UniqName = Me.Name & ERP_Common.PublicVariables.CurrentUserInfo_.RowID.ToString
            .UniqNameReport = Me.Name
            .ConnectionString = ERP_Common.PublicVariables.CnString
        End With

        WhereCondition_ = "and (1=1)"

        ' Both date bounds start with the same value, so turning on the date filter without
        ' editing them searches a range whose two ends are equal.
        Me.UcFarsiDate1.Value = FarsiDate.strFarsiDate
        Me.UcFarsiDate2.Value = FarsiDate.strFarsiDate

        ' The grid is filled before the search and toolbar controls run their UserControl_Load.
        ' LoadSettings runs last, after the data is bound.
        Fill_Grid()
        Me.ucWhere1.UserControl_Load()
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()

        SetUserAccess()
        LoadSettings()

    End Sub

    ''' <summary>
    ''' Public, so other code holding this form can ask it to requery.
    ''' </summary>
    Public Sub Fill_Grid()
        ' **************
        Me.Set_current_RowID()

        Dim ObjPOH As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH

        ' خواندن شماره سند شروع
        Dim DocNo_1 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo1.Text, -1)

        ' خواندن شماره سند پایان
        Dim DocNo_2 As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.txtDocNo2.Text, -1)

        ' نوع جستجو
        Dim SearchDocs As ERP_Common.Enums.SearchDocs = ERP_Common.Enums.SearchDocs.All
        ' SearchDocs stays All unless the filter checkbox is ticked. It also stays All if the box
        ' is ticked but neither radio button is checked.
        If Me.chkFilter_FDateOrDocNo.Checked = True Then

            If Me.optDocNo.Checked = True Then
                SearchDocs = ERP_Common.Enums.SearchDocs.ByDocNo

            ElseIf Me.optFDate.Checked = True Then
                SearchDocs = ERP_Common.Enums.SearchDocs.ByFDate

            End If

        End If

        dt_ = ObjPOH.Select_All(Me.GN_Person_GN_Fix_PersonType_ID_Vendor_, _
                                Me.GN_Person_GN_Fix_PersonType_ID_Supplier_, _
                                Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, DocNo_1, DocNo_2, _
                                SearchDocs, WhereCondition_)

        ' Rebinding replaces the previous table, so any column removal for reports is done on a
        ' copy.
        Me.GridEX1.DataSource = dt_
        ' **************

        Me.SetFastReportDataTable()

        ' Reselects the remembered order after the refresh. Example: if RowID 42 was current and
        ' still exists, the grid moves back to it. If it was deleted, the search finds no match.
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)

    End Sub

    Private Sub Set_current_RowID()
        Me.current_RowID = -1
        ' Resets to -1 first, so any early return leaves no current row to restore.
        If Me.GridEX1.RowCount < 0 Then Return
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return

        Me.current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
    End Sub

    Private Sub SetFastReportDataTable()
        ' **************
        Dim dtReport As DataTable = dt_.Copy

        Dim cols As System.Data.DataColumnCollection = dtReport.Columns
        ' Remove and the caption lookups expect these exact columns in the Select_All result. A
        ' missing name makes Remove throw, and a missing name in cols(...) returns Nothing, so
        ' setting its Caption fails.
        cols.Remove("RowID")
        cols.Remove("GN_Company_ID")

        cols.Remove("GN_Person_GN_Fix_PersonType_ID_Vendor")
        cols.Remove("GN_Person_GN_Fix_PersonType_ID_Supplier")

        cols("DocNo").Caption = "شماره"
        cols("FDate").Caption = "تاریخ"
        cols("Conditions").Caption = "شرایط سفارش"

        cols("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
        cols("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"

        cols("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
        cols("GN_Person_ID_Supplier_N").Caption = "نام کارپرداز"

        cols("Count_DocD").Caption = "تعداد اقلام"
        cols("RowDesc").Caption = "توضیحات"

        cols.Remove("InsertedBy")
        cols.Remove("UpdatedBy")

        cols("FDateInsert").Caption = "تاریخ ثبت رکورد"
        cols("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
        cols("FTimeInsert").Caption = "زمان ثبت رکورد"
        cols("FTimeUpdate").Caption = "زمان ویرایش رکورد"
        cols("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
        cols("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
        cols("RowUpdateVersion").Caption = "نسخه رکورد"

        cols("InsertedBy_N").Caption = "کاربر ثبت کننده"
        cols("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

        cols.Remove("UniqueIdentifierValue")

        ' The same trimmed table feeds both the report and the chart.
        Me.UcGridToolBar1.DataTableFastReport = dtReport
        Me.UcGridToolBar1.DataTableChart = dtReport
        ' **************

        ' **************
        ' تنظیم جدول پارامترهای گزارش
        Me.UcGridToolBar1.DataTableFastReportParams = Me.ReportParameters()
        ' ***************

    End Sub

    Private Function ReportParameters() As DataTable
        ' Builds a one-row table of the active filters for the report header. Every column is a
        ' string column, so all values go in as text.
        Dim dt As New DataTable

        Try

            With dt

                ' اضافه کردن ستون ها
                .Columns.Add("FDate_1")
                .Columns.Add("FDate_2")

                .Columns.Add("DocNo_1")
                .Columns.Add("DocNo_2")

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Vendor_C")
                .Columns.Add("GN_Person_ID_Vendor_N")

                .Columns.Add("GN_Person_GN_Fix_PersonType_ID_Supplier_C")
                .Columns.Add("GN_Person_ID_Supplier_N")
                ' *********

                ' تنظیم عنوان
                .Columns("FDate_1").Caption = "از تاریخ"
                .Columns("FDate_2").Caption = "تا تاریخ"

                .Columns("DocNo_1").Caption = "از شماره"
                .Columns("DocNo_2").Caption = "تا شماره"

                .Columns("GN_Person_GN_Fix_PersonType_ID_Vendor_C").Caption = "کد فروشنده"
                .Columns("GN_Person_ID_Vendor_N").Caption = "نام فروشنده"

                .Columns("GN_Person_GN_Fix_PersonType_ID_Supplier_C").Caption = "کد کارپرداز"
                .Columns("GN_Person_ID_Supplier_N").Caption = "نام کارپرداز"
                ' *********

                ' اضافه کردن رکورد هر پارامتر
                If Me.chkFilter_FDateOrDocNo.Checked = True Then

                    If Me.optFDate.Checked = True Then

                        .Rows.Add(Me.UcFarsiDate1.Value, Me.UcFarsiDate2.Value, _
                                  "", "", Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                  Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                  Me.txtGN_Person_ID_N_Supplier.Text)

                    ElseIf Me.optDocNo.Checked = True Then


                        .Rows.Add("", "", _
                                   Me.txtDocNo1.Text, Me.txtDocNo2.Text, _
                                             Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                  Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                  Me.txtGN_Person_ID_N_Supplier.Text)

                    End If

                Else

                    .Rows.Add("", "", _
                                "", "", _
                                          Me.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text, _
                                  Me.txtGN_Person_ID_N_Vendor.Text, Me.txtGN_Person_GN_Fix_PersonType_RowCode_Supplier.Text, _
                                  Me.txtGN_Person_ID_N_Supplier.Text)

                End If
                ' *********

            End With

        Catch ex As Exception

        End Try

        ' Any exception above is swallowed, so the caller may get a table with columns and no row.
        Return dt
    End Function

#Region "Show Child Forms"

    Private Sub ShowEditForm()
        ' Permission is checked before the row is inspected, so a user without access never
        ' reaches the lock check.
        If Functions.IsAccess(60010, True) = False Then Exit Sub

        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        ' بررسی قفل بودن رکورد انتخاب شده
        Dim id As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' A locked order stops here. The edit form is only opened for records that IsLocked
        ' reports as free.
        If Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.PR_PurchaseOrderH, id, True) = True Then
            Exit Sub
        End If

        ' The edit form opens non-modally with this form as CalledForm_ and the order's RowID.
        Dim frm As New PR_FrmNewPurchaseOrderH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = id
            .Show()
        End With

    End Sub
    ''' <summary>
    ''' View mode skips both the permission and the lock checks that edit mode uses.
    ''' </summary>
    Private Sub ShowViewForm()
        If Me.GridEX1.RowCount = 0 Then Exit Sub
        If IsNothing(Me.GridEX1.CurrentRow) = True Then Exit Sub
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub
        Dim frm As New PR_FrmNewPurchaseOrderH
        With frm
            .CalledForm_ = Me
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.View
            .RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
            .Show()
        End With
    End Sub

#End Region

#Region "Delete Selected Row"

    ''' <summary>
    ''' حذف سطرهای انتخاب شده از گرید
    ''' </summary>    
    Private Sub DeleteRecord()

        ' بررسی دسترسی کاربر به حذف
        If Functions.IsAccess(61010, True) = False Then Return

        ' بررسی مجاز بودن حذف اطلاعات
        If General.GN_Validation.CanDelete(True) = False Then Return

        ' Acts on the grid's selected items, not just the current row. Nothing selected means
        ' nothing to delete.
        Dim SelCount As Integer = Me.GridEX1.SelectedItems.Count
        If SelCount = 0 Then Exit Sub

        ' حتما از کاربر سوال شود
        Dim MsgResult As MsgBoxResult = Msg.Delete("آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "تائید حذف")
        ' Only an explicit No cancels.
        If MsgResult = MsgBoxResult.No Then Exit Sub

        Dim IsOK As Boolean = False
        ' Clears any earlier error so the message shown on failure belongs to this run.
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim cn As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DeletedCount As Integer = 0

        ' پاک کردن رکورد ها
        With Me.ProgressBarItem1
            .Visible = True


            ' The progress bar counts one step per selected row.
            .Maximum = SelCount
            .Minimum = 0
            .Value = 0
        End With

        Try

            cn.Open()
            ' تعریف تراکنش

            Dim tr As SqlTransaction = cn.BeginTransaction

            ' تعریف رکورد
            Dim obj As New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH(tr, cn)


            For Each SelectedRow As Janus.Windows.GridEX.GridEXSelectedItem In Me.GridEX1.SelectedItems

                'شناسه رکورد انتخاب شده
                Dim PR_PurchaseOrderH_id As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectedRow.GetRow.Cells("RowID").Value, -1)

                ' The first row whose delete reports failure is made current so the user can see
                ' it. Exit Try then skips the commit and leaves IsOK False. Example: three rows
                ' selected, the second fails, so the grid moves to row two and the error message
                ' is shown. Closing the connection discards the uncommitted first delete.
                If obj.Delete_(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(PR_PurchaseOrderH_id, -1)) = True Then
                    DeletedCount += 1

                Else
                    Me.GridEX1.MoveTo(SelectedRow.GetRow)
                    Exit Try
                End If

                ' نمایش وضعیت پیشرفت عملیات
                With Me.ProgressBarItem1
                    .Value += 1
                    Me.Bar1.Refresh()
                    ' DoEvents lets the progress bar repaint between deletes, because the loop
                    ' runs on the UI thread.
                    My.Application.DoEvents()
                End With

            Next

            tr.Commit()
            IsOK = True

        Catch ex As Exception
            ' Only exceptions set the error text here; a False result from Delete_ sets nothing in
            ' this method.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message

        End Try
       
        ' Closing is guarded because Open itself may have failed.
        If cn.State = ConnectionState.Open Then cn.Close()

        If IsOK = True Then
            If DeletedCount > 0 Then

                ' The grid is refilled and a count shown only after a successful commit that
                ' deleted at least one row.
                Me.Fill_Grid()

                Msg.Info("تعداد " & DeletedCount.ToString & " رکورد حذف گردید ")
            End If
        Else
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If


        ' Hidden on every path, success or failure.
        Me.ProgressBarItem1.Visible = False
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' خواندن تنظیمات
    ''' </summary>    
    Private Sub LoadSettings()
        Try

            ' Applies the shared grid style; any failure is ignored so loading continues.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ذخیره تنظیمات
    ''' </summary>    
    Private Sub SaveSettings()

        Try

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Security"
    Private Sub SetUserAccess()

    End Sub
#End Region

#End Region

End Class
