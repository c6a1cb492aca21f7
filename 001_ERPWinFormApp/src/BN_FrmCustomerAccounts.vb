Imports DevComponents.DotNetBar
Imports ERP_Common
Imports ERP_DatabaseLayer
Imports WelmeviaLibrary.WelmeviaValidation


''' <summary>
''' Shows one customer's personal details above a grid of all their accounts, keyed by
''' BN_Customer_ID_From_OtherForms, which the caller must set before showing the form because Load
''' reads it. Load maximizes the form if asked, fills the header boxes, binds the grid and then
''' styles it. New and Edit each open BN_FrmNewAccount_1 as a child of GN_FrmMainERP, pass this form
''' as CalledForm_ and then close this screen. KeyPreview is on, so Escape closes the form even when
''' the grid has focus.
''' </summary>
Public Class BN_FrmCustomerAccounts

    '''این فرم برای زمانی است که از فرمهای دیگر به این فرم وارد شده ایم. متغیر های زیر را برای استفاده در دیگر فرمها نوشته ایم
    Public CalledForm_ As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' The key for both the header lookup and the grid query, and it is handed on to the
    ''' new-account form; -1 is the value when no caller sets it.
    ''' </summary>
    Public BN_Customer_ID_From_OtherForms As Int64 = -1

    ''' <summary>
    ''' Read only once, in FormLoadEvents, so it must be set before the form is shown to have any
    ''' effect.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property


    Private WhereCondition_ As String = ""
    Public Property WhereCondition() As String
        Get
            Return WhereCondition_
        End Get
        Set(ByVal value As String)
            WhereCondition_ = value
        End Set
    End Property

    Private Sub ThisForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ''''''''''''''''save all settings
        Call SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormLoadEvents()
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()
            Case Windows.Forms.Keys.Insert, Windows.Forms.Keys.F2

            Case Windows.Forms.Keys.F3

        End Select
    End Sub


    ''' <summary>
    ''' The new-account form gets the customer ID and opens without blocking, and this screen closes
    ''' right after Show.
    ''' </summary>
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        Dim frm As New BN_FrmNewAccount_1
        With frm
            .CalledForm_ = Me
            .BN_Customer_ID_From_OtherForms = BN_Customer_ID_From_OtherForms
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' The three guards make Edit do nothing when the grid is empty, has no current row or the
    ''' current row has a negative index. Only the row's BN_Account_ID is passed, with -1 as the
    ''' fallback, and no customer ID is sent.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click

        If GridEX1.RowCount = 0 Then Exit Sub
        If GridEX1.CurrentRow Is Nothing Then Exit Sub
        If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

        Dim frm As New BN_FrmNewAccount_1
        With frm
            .FormMode_ = ERP_Common.Enums.FrmNewEditModes.Edit
            .RowID_ = GetNumericValue(GridEX1.CurrentRow.Cells("BN_Account_ID").Value, -1)
            .CalledForm_ = Me
            .MdiParent = GN_FrmMainERP
            .Show()
            .Focus()
        End With
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The header and grid are filled before LoadSettings, so the grid style is applied after the
    ''' data is bound.
    ''' </summary>
    Private Sub FormLoadEvents()
        If IsShowMaximized_ Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Call Set_ucf_Properties()
        Call Show_BN_Customer_ID_Info()
        Call Fill_Grid()
        Call SetUserAccess()
        Call LoadSettings()
    End Sub

    Private Sub Set_ucf_Properties()

    End Sub

    ''' <summary>
    ''' The lookup takes two steps: the customer row gives GN_Person_ID, and that person's row fills
    ''' the six read-only boxes. If the customer is not found, the person lookup runs with -1. Any
    ''' exception is caught and ignored, so the boxes may stay blank.
    ''' </summary>
    Private Sub Show_BN_Customer_ID_Info()
        Try
            Dim GN_Person_ID As Int64 = -1
            Dim obj_Cust As New ERP_DatabaseLayer.Banking.BN_Customer
            Dim dt_Cust As New DataTable
            dt_Cust = obj_Cust.Select_By_RowID(BN_Customer_ID_From_OtherForms)
            If dt_Cust.Rows.Count > 0 Then
                GN_Person_ID = GetNumericValue(dt_Cust.Rows(0)("GN_Person_ID"), -1)
            End If

            Dim obj_Person As New ERP_DatabaseLayer.General.GN_Person
            Dim dt_Person As New DataTable
            dt_Person = obj_Person.Select_By_RowID(GN_Person_ID)
            If dt_Person.Rows.Count > 0 Then
                txtRowCode.Text = GetStringValue(dt_Person.Rows(0)("RowCode"), "")
                txtRowName.Text = GetStringValue(dt_Person.Rows(0)("RowName"), "")
                txtDateOfBirth.Text = GetStringValue(dt_Person.Rows(0)("DateOfBirth"), "")
                txtFatherName.Text = GetStringValue(dt_Person.Rows(0)("FatherName"), "")
                txtIdNumber.Text = GetStringValue(dt_Person.Rows(0)("IdNumber"), "")
                txtNationalNumber.Text = GetStringValue(dt_Person.Rows(0)("NationalNumber"), "")

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Public, so other code can call it again to reload the grid. IsActive.All also lists inactive
    ''' accounts, and each call replaces the grid's DataSource with a new table.
    ''' </summary>
    Public Sub Fill_Grid()
        Dim obj2 As New ERP_DatabaseLayer.Banking.BN_AccountOwner
        Dim DT As DataTable
        DT = obj2.Select_All_By_BN_Customer_ID(ERP_Common.Enums.IsActive.All, BN_Customer_ID_From_OtherForms, "")
        GridEX1.DataSource = DT
    End Sub

    Private Sub LoadSettings()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSettings()
        ''''''''''''''''save all settings
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetUserAccess()

    End Sub


End Class
