Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Linq
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Banking
Imports WelmeviaLibrary

''' <summary>
''' Lists banking customers in a grid that only shows rows once a search has supplied a filter. Both
''' search controls store their where clause in WhereCondition_ and call Fill_Grid. Fill_Grid
''' remembers the current customer's RowID, reloads dt_ through BN_Customer.Select_All, rebinds the
''' grid, and then moves back to that customer. Each fill also rebuilds a trimmed, captioned copy of
''' dt_ for the toolbar's reports and charts. Escape closes the advanced search panel before it
''' closes the form.
''' </summary>
Public Class BN_FrmSelectCustomer

#Region " Members "
    ''' <summary>
    ''' RowID of the row that was current before the last reload, or -1 for none; Set_current_RowID
    ''' writes it and Fill_Grid searches for it after rebinding.
    ''' </summary>
    Dim current_RowID As Int64 = -1
    ''' <summary>
    ''' Latest result of Select_All, replaced on every fill; the grid is bound to it and
    ''' SetFastReportDataTable copies it.
    ''' </summary>
    Dim dt_ As DataTable = New DataTable()
#End Region

#Region " Properties "
    ''' <summary>
    ''' Read only in FormLoadEvents, so a caller must set it before the form loads for it to matter.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Set(ByVal value As Boolean)
            Me.IsShowMaximized_ = value
        End Set
        Get
            Return Me.IsShowMaximized_
        End Get
    End Property
    ''' <summary>
    ''' Extra filter text passed to Select_All; the search controls overwrite it, and FormLoadEvents
    ''' replaces any value set before load with "and (1=0)".
    ''' </summary>
    Private WhereCondition_ As String
    Public Property WhereCondition() As String
        Set(ByVal value As String)
            Me.WhereCondition_ = value
        End Set
        Get
            Return Me.WhereCondition_
        End Get
    End Property
#End Region

#Region " Form Events "

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All start-up work, including the first fill, runs from FormLoadEvents.
        Me.FormLoadEvents()
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' ---
        Select Case e.KeyCode
            ' ---
            Case Keys.Escape
                ' ---
                If Me.ucWhere2.Visible Then
                    ' The form has KeyPreview on, so it sees Escape even while the grid has focus:
                    ' the first press hides an open advanced search panel and only a later press
                    ' closes the form.
                    Me.ucWhere2.Visible = False
                Else
                    ' ---
                    Me.Close()
                    ' ---
                End If
        End Select
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridEX1.KeyDown

        ' --
        Select Case e.KeyCode

            ' --
            Case Keys.Home
                ' --
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveFirst()
                ' --
            Case Keys.End
                ' --
                If Me.GridEX1.RowCount > 0 Then Me.GridEX1.MoveLast()
                ' --

        End Select

        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        ' A row double-click goes through the toolbar's Edit handler, so it does whatever that
        ' handler does.
        Me.UcGridToolBar1_Edit_Click()
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_Add_Click() Handles UcGridToolBar1.Add_Click

        Exit Sub

    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_Delete_Click() Handles UcGridToolBar1.Delete_Click
        Exit Sub

    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_Edit_Click() Handles UcGridToolBar1.Edit_Click
        Exit Sub

    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_View_Click() Handles UcGridToolBar1.View_Click
        ShowViewForm()

    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub UcGridToolBar1_Search_Click() Handles UcGridToolBar1.Search_Click
        ' Toggles the advanced search panel, which overlaps the grid and the simple search box.
        ucWhere2.Visible = Not ucWhere2.Visible
        ' Brings the panel in front of the grid it overlaps.
        ucWhere2.BringToFront()
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        ' A simple search replaces the whole filter, including any earlier advanced one, before
        ' reloading.
        WhereCondition_ = WhereClasue
        Fill_Grid()
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ucWhere2_Search_Click(ByVal WhereClasue As String) Handles ucWhere2.Search_Click
        ' --
        WhereCondition_ = WhereClasue
        ' Same reload as the simple search, after which the panel is hidden so the results can be
        ' seen.
        Fill_Grid()
        ' --
        ucWhere2.Visible = False
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ucWhere2_Close_Click() Handles ucWhere2.Close_Click
        ' --
        ucWhere2.Visible = False
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' Selects every loaded row by index; with no rows the loop does nothing.
        Try
            ' The button is disabled while the loop runs.
            btnSelectAll.Enabled = False
            ' ---
            For i As Integer = 0 To Me.GridEX1.RowCount - 1
                ' Any exception ends the loop silently and leaves the rows added so far selected;
                ' Finally always re-enables the button.
                Me.GridEX1.SelectedItems.Add(i)
            Next
            ' --
        Catch ex As Exception
            ' ----
        Finally
            btnSelectAll.Enabled = True
        End Try
    End Sub

#End Region

#Region " Private Methods "

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub FormLoadEvents()

        ' Maximizes only when IsShowMaximized is still True at load.
        If IsShowMaximized_ Then Me.WindowState = FormWindowState.Maximized

        ' --
        With Me.UcGridToolBar1
            ' Gives the toolbar the form name followed by the current user's RowID (user 7 gives
            ' BN_FrmSelectCustomer7), so this name differs per user.
            .UniqName = Me.Name & PublicVariables.CurrentUserInfo_.RowID.ToString
            ' The report name is the form name alone, the same for every user.
            .UniqNameReport = Me.Name
            .ConnectionString = PublicVariables.CnString
        End With
        ' --
        WhereCondition_ = "and (1=0)"
        ' --
        Fill_Grid()
        ' --

        ' --
        Me.ucWhere1.UserControl_Load()
        ' The first Fill_Grid above ran with "and (1=0)", a condition no row meets, so the grid
        ' opens empty until a search runs; the user controls are initialised after that bind.
        Me.ucWhere2.UserControl_Load()
        Me.UcGridToolBar1.UserControl_Load()
        ' --
        Me.SetUserAccess()
        ' --
        Me.LoadSettings()
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Public Sub Fill_Grid()

        ' The current row must be read before DataSource is replaced, because rebinding drops the
        ' old position.
        Set_current_RowID()

        ' --------------------------------------------------
        Dim l As New BN_Customer()
        ' IsActive.All returns active and inactive customers alike, and only WhereCondition_
        ' narrows them.
        dt_ = l.Select_All(Enums.IsActive.All, WhereCondition_)
    
        ' After binding, the Find below looks up current_RowID in the RowID column, so a reload
        ' returns to the same customer when it is still in the results.
        Me.GridEX1.DataSource = dt_
        ' Must run after dt_ is reassigned, because it copies dt_.
        SetFastReportDataTable()

        ' --------------------------------------------------
        Me.GridEX1.Find(Me.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, current_RowID, -1, 1)
        ' --------------------------------------------------

    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub Set_current_RowID()
        ' Reset first so that every early return leaves -1, meaning no row to restore.
        current_RowID = -1
        ' --
        If Me.GridEX1.RowCount < 0 Then Return
        ' With no current row, or a negative RowIndex, the value stays -1; otherwise the RowID
        ' cell is read with -1 as the fallback for a non-numeric value.
        If IsNothing(Me.GridEX1.CurrentRow) Then Return
        If Me.GridEX1.CurrentRow.RowIndex < 0 Then Return
        ' --
        current_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Me.GridEX1.CurrentRow.Cells("RowID").Value, -1)
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub SetFastReportDataTable()

        ' ---
        Dim dtprint As DataTable = dt_.Copy()
        ' ---
        With dtprint.Columns

            ' These removals act on a copy of dt_, so the grid keeps its ID columns. Remove throws
            ' when a column is missing and Item returns Nothing, so every name listed here must
            ' exist in Select_All's result or Fill_Grid fails.
            .Remove("RowID")
            .Remove("GN_Company_ID")
            .Remove("BN_Customer_ID")

            .Remove("GN_Province_ID")
            .Remove("GN_City_ID")
            .Remove("GN_Education_ID")
            .Remove("GN_Fix_MaritalStatus_ID")
            .Remove("GN_Fix_Sex_ID")

            ' The _N columns hold readable names in place of the removed ID columns, so each one
            ' gets a caption.
            .Item("GN_Education_ID_N").Caption = "تحصیلات"
            .Item("GN_Fix_MaritalStatus_ID_N").Caption = "وضعیت تاهل"
            .Item("GN_Fix_Sex_ID_N").Caption = "جنسیت"

            ' The referrer appears as a code and a name; the raw GN_Person_ID_Reagent column is
            ' removed further down.
            .Item("GN_Person_ID_Reagent_C").Caption = "کد معرف"
            .Item("GN_Person_ID_Reagent_N").Caption = "نام معرف"

            .Item("GN_Fix_HomeOwnershipType_ID_N").Caption = "وضعیت مالکیت منزل"
            .Item("GN_Jobs_ID_N").Caption = "شغل"

            .Item("GN_Fix_MilitaryStatus_ID_N").Caption = "وضعیت نظام وظیفه"
            ' Removes and captions are interleaved here; their order matters only if one column
            ' were both captioned and removed.
            .Remove("GN_Fix_PersonOrCompany_ID")

            .Remove("AC_Fix_RemainedType_ID")
            .Remove("AC_AccountFloat_ID")
            .Remove("GN_Person_ID_Reagent")
            .Remove("GN_Fix_HomeOwnershipType_ID")
            .Remove("GN_Jobs_ID")
            .Remove("IsProfileComplete")
            .Remove("GN_Fix_MilitaryStatus_ID")

            .Item("RowCode").Caption = "کد مشتری"
            .Item("RowName").Caption = "نام مشتری"
            .Item("RemainedTot").Caption = "مانده اول دوره"
            .Item("AC_Fix_RemainedType_ID_N").Caption = "نوع مانده اول دوره"
            .Item("GN_Fix_PersonOrCompany_ID_N").Caption = "شخص یا شرکت"
            ' RowCodeSort is removed, so the printed table keeps only RowCode.
            .Remove("RowCodeSort")
            .Item("FirstName").Caption = "نام شخص"
            .Item("LastName").Caption = "نام خانوادگی شخص"
            .Item("AC_AccountFloat_ID_C").Caption = "کد حساب شناور"
            .Item("AC_AccountFloat_ID_N").Caption = "نام حساب شناور"
            .Item("AC_AccountFloatGroup_ID_N").Caption = "گروه حساب شناور"

            .Item("IdNumber").Caption = "شماره شناسنامه"
            .Item("FatherName").Caption = "نام پدر"
            .Item("DateOfBirth").Caption = "تاریخ تولد"
            .Item("PlaceOfBirth").Caption = "محل تولد"
            .Item("NationalNumber").Caption = "کد ملی"
            .Item("EmailAddress").Caption = "ایمیل"
            .Item("WebSiteAddress").Caption = "وبسایت"
            .Item("BlogAddress").Caption = "وبلاگ"
            .Item("HomePhoneNumber").Caption = "تلفن منزل"
            .Item("WorkPhoneNumber").Caption = "تلفن محل کار"
            .Item("FaxNumber").Caption = "فکس"
            .Item("HomeAddress").Caption = "آدرس منزل"
            .Item("WorkAddress").Caption = "آدرس محل کار"
            .Item("HomeMobileNumber").Caption = "موبایل شخصی"
            .Item("WorkMobileNumber").Caption = "موبایل کاری"
            .Item("InLatinName").Caption = "نام لاتین"
            .Item("IdSerial").Caption = "سریال شناسنامه"
            .Item("IdSeri").Caption = "سری شناسنامه"
            .Item("ReagentRowName").Caption = "معرف"
            .Item("MobileForSMS").Caption = "موبایل مخصوص پیامک"
            .Item("AverageMonthlyIncome").Caption = "میانگین درآمد ماهیانه"
            .Item("HomePostalCode").Caption = "کد پستی منزل"

            ' Record flags and notes stay in the printed table, with captions.
            .Item("IsActive").Caption = "فعال"
            .Item("RowDesc").Caption = "توضیحات"

            ' The raw user IDs are removed; InsertedBy_N and UpdatedBy_N below carry the user
            ' names.
            .Remove("InsertedBy")
            .Remove("UpdatedBy")

            .Item("FDateInsert").Caption = "تاریخ ثبت رکورد"
            .Item("FDateUpdate").Caption = "تاریخ ویرایش رکورد"
            .Item("FTimeInsert").Caption = "زمان ثبت رکورد"
            .Item("FTimeUpdate").Caption = "زمان ویرایش رکورد"
            .Item("InsertServerDateTime").Caption = "تاریخ و زمان ثبت رکورد در سرور"
            .Item("UpdateServerDateTime").Caption = "تاریخ و زمان ویرایش رکورد در سرور"
            .Item("RowUpdateVersion").Caption = "نسخه رکورد"
            ' UniqueIdentifierValue is removed, while RowUpdateVersion stays with a caption.
            .Remove("UniqueIdentifierValue")

            .Item("InsertedBy_N").Caption = "کاربر ثبت کننده"
            .Item("UpdatedBy_N").Caption = "کاربر ویرایش کننده"

        End With
        ' ---
        UcGridToolBar1.DataTableFastReport = dtprint
        ' Reports and charts share the same DataTable object, and each fill replaces it.
        UcGridToolBar1.DataTableChart = dtprint
        ' --
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ShowNewForm()

        ' ---
        Exit Sub
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ShowEditForm()

        ' ---------------
        Exit Sub
        ' ---------------
    End Sub

    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub ShowViewForm()

        ' ---------------
        ' ---
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------

    Private Sub DeleteRecord()

        ' ---------------
        Exit Sub
        ' ---------------

    End Sub
    ' ----------------------------------------------------------------------------------------------------------------

    Private Sub LoadSettings()

        Try
            ' Any exception from styling the grid is swallowed, so the form still opens, only
            ' unstyled.
            ClsGeneral.SetDatagridviewStyle(Me.GridEX1)
        Catch ex As Exception

        End Try
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------

    Private Sub SaveSettings()

        Try

        Catch ex As Exception

        End Try
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------

    Private Sub SetUserAccess()
        ' ----------------------------------------

        ' ----------------------------------------
    End Sub
#End Region

End Class
