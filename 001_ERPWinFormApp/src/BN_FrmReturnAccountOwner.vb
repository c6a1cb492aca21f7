' Lets the user pick an account from a grid of owner rows and hands back that account's number.
' Enter while the grid has focus, a row double click and the select button all run
' btnSelect_Click. It records the number, sets IsSelected and closes. Escape and Exit close with
' IsSelected still False. A search replaces the stored condition and refills the grid.
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Banking

''' <summary>
''' Picker of bank accounts through their owners (BN_AccountOwner.Select_All_2: one row an owner
''' of an account, with the account number and the owner's name). The caller shows it as a dialog
''' and, when IsSelected is True, reads ReturnAccountNo and types it into its account number box.
''' </summary>
Public Class BN_FrmReturnAccountOwner

#Region " Members "
    Dim dt_ As New DataTable
    Private WhereCondition_ As String = ""

    Private IsSelected_ As Boolean = False
    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return IsSelected_
        End Get
    End Property

    ''' <summary>
    ''' Keeps "" when the form closes without a pick, so callers test IsSelected rather than this
    ''' value.
    ''' </summary>
    Private ReturnAccountNo_ As String = ""
    Public ReadOnly Property ReturnAccountNo() As String
        Get
            Return ReturnAccountNo_
        End Get
    End Property
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Fill_Grid()
        ucWhere1.UserControl_Load()
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Enter
                ' Enter becomes a pick only while the grid or one of its children has focus.
                ' Handled stops the key from being processed further. Enter anywhere else on the
                ' form is left alone.
                If GridEX1.Focused OrElse GridEX1.ContainsFocus Then
                    e.Handled = True
                    btnSelect.PerformClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' An account with two owners appears on two rows, and double-clicking either row returns the
    ''' same AccountNo.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnSelect.PerformClick()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' These guards end the pick without closing when the grid is empty, when there is no
        ' current row, or when the current row's RowIndex is negative.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        ReturnAccountNo_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(GridEX1.CurrentRow.Cells("AccountNo").Value, "")
        IsSelected_ = True
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Methods "
    Private Sub Fill_Grid()
        Dim AccountOwner_ As New BN_AccountOwner()
        ' IsActive.All is passed here, while the customer picker passes IsActive.Yes.
        dt_ = AccountOwner_.Select_All_2(IsActive.All, WhereCondition_)
        GridEX1.DataSource = dt_
        ' SetGridColumns runs after every refill, so a search keeps the same visible columns and
        ' captions.
        SetGridColumns()
    End Sub

    Private Sub SetGridColumns()
        Dim Keys_() As String = {"AccountNo", "GN_Person_ID_C", "GN_Person_ID_N", "NationalNumber", "BN_Fix_AccountType1_ID_N", "LegalAccCaption", "FDateOpen"}
        Dim Captions_() As String = {"شماره حساب", "کد مشتری", "نام صاحب حساب", "کد ملی", "نوع حساب", "عنوان حساب حقوقی", "تاریخ افتتاح"}
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
    End Sub
#End Region

End Class
