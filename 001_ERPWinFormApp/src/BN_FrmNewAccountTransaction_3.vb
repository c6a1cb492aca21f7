' Shows a filterable grid of pending transfer orders and opens the chosen row in an edit form. The
' text typed in the ucWhere1 search control is kept in WhereCondition_, and every refill passes
' that text to Select_For_PayTo. A refill can happen on load, after a search, or when called from
' outside, and in each case it keeps the last search filter.
Imports ERP_DatabaseLayer.Banking

''' <summary>
''' The teller's code 40 (BN_FrmNewAccountTransaction_1): the transfers to another bank that
''' customers ordered (account transactions of type 21 with no PayToFDate yet, from
''' BN_AccountTransaction.Select_For_PayTo). Paying one opens BN_FrmEditAccountTransaction_1 on
''' its RowID; after saving, that form refills this list through Fill_Grid while it is visible.
''' </summary>
Public Class BN_FrmNewAccountTransaction_3

#Region " Members "
    Dim dt_ As New DataTable
    ''' <summary>
    ''' Holds the last search text from ucWhere1. Fill_Grid reuses it, so a later refresh shows the
    ''' same filtered list.
    ''' </summary>
    Private WhereCondition_ As String = ""
#End Region

#Region " Form Events "
    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Fill_Grid()
        ucWhere1.UserControl_Load()
        ' A styling failure is dropped, so the grid still shows, unstyled.
        Try
            ClsGeneral.SetDatagridviewStyle(GridEX1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        btnEdit.PerformClick()
    End Sub

    Private Sub ucWhere1_Search_Click(ByVal WhereClasue As String) Handles ucWhere1.Search_Click
        WhereCondition_ = WhereClasue
        Fill_Grid()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' These guards make sure a real current row exists before its RowID cell is read.
        If GridEX1.RowCount = 0 Then Return
        If IsNothing(GridEX1.CurrentRow) Then Return
        If GridEX1.CurrentRow.RowIndex < 0 Then Return
        Dim Frm As New BN_FrmEditAccountTransaction_1
        With Frm
            ' GetNumericValue is given -1 as its fallback value for the RowID cell.
            .RowID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1))
            .CalledForm_ = Me
            .MdiParent = Me.MdiParent
            .Show()
            .Focus()
        End With
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Methods "
    Public Sub Fill_Grid()
        Dim AccountTransaction_ As New BN_AccountTransaction()
        dt_ = AccountTransaction_.Select_For_PayTo(WhereCondition_)
        ' Each call replaces dt_ with a new table and rebinds the grid, so column settings must be
        ' applied again below.
        GridEX1.DataSource = dt_

        Dim Keys_() As String = {"RowID", "AccountNo", "GN_Person_ID_N", "FDate", "FTime", "OutPrice", "PayToBank", "PayToBranch", "PayToAccountNo", "PayToPersonName", "InsertedBy_N"}
        Dim Captions_() As String = {"شماره تراکنش", "شماره حساب", "صاحب حساب", "تاریخ", "زمان", "مبلغ", "بانک مقصد", "شعبه مقصد", "شماره حساب مقصد", "نام گیرنده", "کاربر ثبت کننده"}
        ' Any column not in Keys_ is hidden, and each listed column takes the caption at the same
        ' index. The two arrays must stay aligned; for example, PayToBank at index 6 gets the
        ' seventh caption.
        For Each Col_ As Janus.Windows.GridEX.GridEXColumn In GridEX1.CurrentTable.Columns
            Dim i As Integer = Array.IndexOf(Keys_, Col_.Key)
            Col_.Visible = (i >= 0)
            If i >= 0 Then Col_.Caption = Captions_(i)
        Next
        ' With the format #,##0, a value of 1500000 shows as 1,500,000, with no decimals.
        GridEX1.CurrentTable.Columns("OutPrice").FormatString = "#,##0"
    End Sub
#End Region

End Class
