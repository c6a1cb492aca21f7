' Shows a form for adding, editing or viewing one record that pairs a warehouse with a person,
' plus a description and an active flag. On load, FormLoadEvents reads FormMode_ to set up the two
' pickers, the title and the locked controls, and in Edit or Show it fills the fields from the row
' at RowID_. The save buttons and the F2 and F3 keys all go through SaveData, which validates and
' then calls INSERT_ or UPDATE_. Each of these opens its own connection and transaction. After a
' save the form either closes or clears for the next entry, and then refreshes the calling
' selection grid. The caller must set the public fields before the form loads.
#Region "Option Statements"
Option Strict On
Option Explicit On
Option Infer Off
#End Region

#Region "Imports"
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_DatabaseLayer.Sales
#End Region

Public Class WH_FrmNewStockClerk

    ''' <summary>
    ''' Read once at load, and again on every save. It decides which pickers are locked, whether
    ''' SHOW_INFO_ runs, and whether SaveData inserts or updates.
    ''' </summary>
    Public FormMode_ As Enums.FrmNewEditModes = Enums.FrmNewEditModes.New
    ''' <summary>
    ''' A value of -1 means no stored row. Edit and Show load by this ID, UPDATE_ writes to it, and
    ''' it is also passed to the uniqueness check with the person and warehouse IDs.
    ''' </summary>
    Public RowID_ As Long = -1
    ''' <summary>
    ''' Refreshed after a save only when it is a visible WH_FrmSelectStockClerk. Any other form is
    ''' ignored.
    ''' </summary>
    Public CalledForm_ As Form = Nothing
    ''' <summary>
    ''' Used only in New mode to preselect the warehouse. If the picker resolves it to an ID other
    ''' than -1, the picker's button is disabled, so the warehouse stays fixed across repeated Save
    ''' and New.
    ''' </summary>
    Public WH_Warehouse_ID_ As Long = -1

#Region "Handles"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnSaveAndNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndNew.Click
        SaveData(IsCloseAfterSave_:=False)
    End Sub
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click
        SaveData(IsCloseAfterSave_:=True)
    End Sub
    Private Sub ThisForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Routes the keys through PerformClick so they follow the same path as the buttons. A button
    ''' disabled for Edit or Show does nothing when clicked this way.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnExit.PerformClick()
            Case Keys.F2
                Me.btnSaveAndNew.PerformClick()
            Case Keys.F3
                Me.btnSaveAndClose.PerformClick()
        End Select
    End Sub
    Private Sub ThisForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoadEvents()
    End Sub
    ''' <summary>
    ''' Enter moves focus as Tab would. Marking the key handled and suppressing it keeps it from
    ''' also acting inside the text box.
    ''' </summary>
    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRowDesc.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                SendKeys.Send("{TAB}")
        End Select
    End Sub
#End Region

#Region "Methodes"
    ''' <summary>
    ''' Steps run in order: validate, write, then close or clear, then refresh the caller. A failed
    ''' check or a failed write stops everything, so the form keeps the user's input.
    ''' </summary>
    Private Sub SaveData(ByVal IsCloseAfterSave_ As Boolean)

        If Validating_() = False Then Exit Sub

        Select Case FormMode_
            Case Enums.FrmNewEditModes.New
                If INSERT_() = False Then Exit Sub
            Case Enums.FrmNewEditModes.Edit
                If UPDATE_() = False Then Exit Sub
        End Select

        ' The caller refresh below still runs after Me.Close, because execution continues past the
        ' call.
        If IsCloseAfterSave_ = True Then
            Me.Close()
        Else
            CLEAR_DATA_()
        End If

        ' تازه سازی فرم فراخواننده
        If IsNothing(CalledForm_) = False AndAlso TypeOf (CalledForm_) Is WH_FrmSelectStockClerk Then
            Dim CalledForm As WH_FrmSelectStockClerk = DirectCast(CalledForm_, WH_FrmSelectStockClerk)
            If CalledForm.Visible = True Then
                CalledForm.Fill_Grid()
                ' Only Edit mode re-selects a row, since RowID_ stays -1 for new entries.
                If FormMode_ = Enums.FrmNewEditModes.Edit Then
                    CalledForm.GridEX1.Find(CalledForm.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, RowID_, -1, 1)
                End If
            End If
        End If

    End Sub
    
    Private Function Validating_() As Boolean

        Dim WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk

        ' The description is normalized before the checks, so the cleaned text is what gets saved.
        txtRowDesc.Text = WelmeviaValidation.Validating.GetRemoveExtraBlank(txtRowDesc.Text.Trim)
        txtRowDesc.Text = WelmeviaValidation.Validating.GetFarsi(txtRowDesc.Text)

        If ucfWH_Warehouse.ReturnId = -1 Then
            Msg.Err("انبار را انتخاب کنید", "خطا")
            ucfWH_Warehouse.Focus()
            Return False
        End If

        If ucfGN_Person.ReturnId = -1 Then
            Msg.Err("انباردار را انتخاب کنید", "خطا")
            ucfGN_Person.Focus()
            Return False
        End If

        ' Rejects a person and warehouse pair that the database layer reports as already taken,
        ' with RowID_ passed alongside.
        If WH_StockClerk.IsUnique_GN_Person_ID(CLng(ucfGN_Person.ReturnId), CLng(ucfWH_Warehouse.ReturnId), RowID_) = False Then
            Msg.Err("انباردار تکراری می باشد", "خطا")
            ucfGN_Person.Focus()
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Returns True only after Commit. If Insert_ returns False, Exit Try skips the commit and the
    ''' message through Err_. An exception is turned into Err_.ErrDesc and reported the same way.
    ''' </summary>
    Private Function INSERT_() As Boolean

        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim mSqlConnection As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            mSqlConnection.Open()
            Dim mSqlTransaction As SqlClient.SqlTransaction = mSqlConnection.BeginTransaction
            Dim WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk(mSqlTransaction, mSqlConnection)

            ' A fresh unique identifier is generated for each inserted row.
            Dim mGuid As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString

            If WH_StockClerk.Insert_(CLng(ucfWH_Warehouse.ReturnId), _
                                        CLng(ucfGN_Person.ReturnId), _
                                        txtRowDesc.Text, _
                                        mGuid _
                                   ) = False Then Exit Try

            mSqlTransaction.Commit()
            Result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If mSqlConnection.State = ConnectionState.Open Then mSqlConnection.Close()
        If Result = False Then PublicVariables.Err_.MsgErr()
        Return Result

    End Function
    Private Function UPDATE_() As Boolean

        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim mSqlConnection As New SqlClient.SqlConnection(PublicVariables.CnString)

        Try
            mSqlConnection.Open()
            Dim mSqlTransaction As SqlClient.SqlTransaction = mSqlConnection.BeginTransaction
            Dim WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk(mSqlTransaction, mSqlConnection)

            ' Only the description and the active flag are sent. The warehouse and person cannot
            ' change here, which matches the pickers being locked in Edit mode.
            If WH_StockClerk.Update_(RowID_, _
                                        txtRowDesc.Text, _
                                        chkIsActive.Checked _
                                   ) = False Then Exit Try

            mSqlTransaction.Commit()
            Result = True

        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If mSqlConnection.State = ConnectionState.Open Then mSqlConnection.Close()
        If Result = False Then PublicVariables.Err_.MsgErr()
        Return Result

    End Function
    ''' <summary>
    ''' If no row matches RowID_, the fields keep their current values and Result is still True, so
    ''' no message is shown. Only an exception produces an error message.
    ''' </summary>
    Private Sub SHOW_INFO_()

        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Try

            Dim WH_StockClerk As New ERP_DatabaseLayer.Warehouse.WH_StockClerk
            Dim dt As New DataTable
            dt = WH_StockClerk.Select_By_RowID(RowID_)

            If dt.Rows.Count > 0 Then

                txtRowDesc.Text = WelmeviaValidation.Validating.GetStringValue(dt.Rows(0)("RowDesc"), "")
                chkIsActive.Checked = WelmeviaValidation.Validating.GetBooleanValue(dt.Rows(0)("IsActive"), False)
                ' Missing or null values fall back to -1, the same "nothing selected" value that
                ' Validating_ checks for.
                ucfWH_Warehouse.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("WH_Warehouse_ID"), -1)
                ucfGN_Person.ID = WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)("GN_Person_ID"), -1)

            End If
            Result = True
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = ex.Message
        End Try
        If Result = False Then PublicVariables.Err_.MsgErr()

    End Sub
    ''' <summary>
    ''' The pickers are configured before SHOW_INFO_ assigns their IDs, so a loaded ID resolves
    ''' under the connection string and filter set here. The active checkbox is hidden in New mode.
    ''' </summary>
    Private Sub FormLoadEvents()

        txtRowDesc.MaxLength = 500

        Set_ucf_Properties_ucfWH_Warehouse()
        Set_ucf_Properties_ucfGN_Person()

        Dim FC As String = "انباردار"
        Select Case FormMode_

            Case Enums.FrmNewEditModes.New
                Me.Text = "افزودن " & FC
                Me.chkIsActive.Visible = False

            Case Enums.FrmNewEditModes.Edit
                Me.Text = "ویرایش " & FC
                Me.btnSaveAndNew.Enabled = False
                Me.chkIsActive.Visible = True
                ucfWH_Warehouse.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False
                SHOW_INFO_()

            Case Enums.FrmNewEditModes.Show
                Me.Text = "مشاهده " & FC
                Me.btnSaveAndClose.Enabled = False
                Me.btnSaveAndNew.Enabled = False

                ucfWH_Warehouse.ButtonEnabled = False
                ucfGN_Person.ButtonEnabled = False

                Me.chkIsActive.Visible = True
                Me.txtRowDesc.ReadOnly = True
                Me.txtRowDesc.BackColor = SystemColors.Info
                Me.txtRowDesc.TabStop = False
                Me.chkIsActive.Enabled = False
                SHOW_INFO_()
        End Select

        ' The form's design size becomes its minimum size.
        MinimumSize = Size
        SetUserAccess()
        LoadSettings()

    End Sub
    Private Sub Set_ucf_Properties_ucfWH_Warehouse()
        With ucfWH_Warehouse
            .ConnectionString = PublicVariables.CnString
            '..................................
            Dim mWhereClause As String = ""
            ' Example: with company RowID 7, New mode builds "(GN_Company_ID = 7) AND
            ' (IsActive=1)". Edit keeps only the company filter, so a record that points to an
            ' inactive warehouse still resolves.
            mWhereClause = mWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '..................................
            Select Case FormMode_
                Case Enums.FrmNewEditModes.New
                    mWhereClause = mWhereClause & "AND (IsActive=1)" & vbNewLine
                    .ID = WH_Warehouse_ID_
                    ' The check reads ReturnId after .ID is set, so the button is locked only when
                    ' the preset ID is valid.
                    If ucfWH_Warehouse.ReturnId <> -1 Then
                        ucfWH_Warehouse.ButtonEnabled = False
                    End If
                Case Enums.FrmNewEditModes.Edit
            End Select
            '..................................
            .WhereClause = mWhereClause
        End With
    End Sub
    Private Sub Set_ucf_Properties_ucfGN_Person()
        With ucfGN_Person
            .ConnectionString = PublicVariables.CnString
            '..................................
            Dim mWhereClause As String = ""
            mWhereClause = mWhereClause & "(GN_Company_ID = " & PublicVariables.CurrentCompanyInfo_.RowID.ToString & ") " & vbNewLine
            '..................................
            Select Case FormMode_
                Case Enums.FrmNewEditModes.New
                    ' In Edit and Show, inactive people stay selectable so existing records still
                    ' display.
                    mWhereClause = mWhereClause & "AND (IsActive=1)" & vbNewLine
                Case Enums.FrmNewEditModes.Edit
            End Select
            '..................................
            .WhereClause = mWhereClause
        End With
    End Sub
    ''' <summary>
    ''' The warehouse is left as it is so several people can be added to the same warehouse in a
    ''' row. Focus returns to the person picker for the next entry.
    ''' </summary>
    Private Sub CLEAR_DATA_()
        'فرمت جدید
        ucfGN_Person.ID = -1

        txtRowDesc.Text = ""

        ucfGN_Person.Focus()
    End Sub
    Private Sub LoadSettings()
        Try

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
